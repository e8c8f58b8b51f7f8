''' <summary>
''' Collects a vessel's length, displacement and sail areas, entered in metric or imperial units,
''' and hands them back in metric. The constructor attaches all event handlers. Load then brings the
''' unit labels and the enabled state of the optional inputs into line with the controls. The
''' read-only properties convert units each time they are read, using the shared rule that unit
''' index 1 means feet, pounds and square feet. OK closes the dialog only after it checks the length
''' and the main-plus-jib area.
''' </summary>
Public Class VesselInputForm
    Dim m_initialized As Boolean = True
    Private Const LFT_2_MET As Double = 0.3048         '* ft to m
    Private Const LFT_2_MET_INV As Double = 3.28084    '* m to ft
    Private Const P_LB_2_KG As Double = 0.4535924      '* 0.4535924 kg per pound
    Private Const P_LB_2_KG_INV As Double = 2.2046224  '* 2.205 pounds per kg
    Private Const P_FTSQ_2_METSQ_INV = 10.764          '* square meters to square feet
    Private Const P_FTSQ_2_METSQ = 0.092903            '* square feet to square meters

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler Me.Load, AddressOf VesselInputForm_Load
        AddHandler OK_Button.Click, AddressOf OK_Button_Click
        AddHandler Cancel_Button.Click, AddressOf Cancel_Button_Click
        AddHandler cboUnits.SelectedIndexChanged, AddressOf cboUnits_SelectedIndexChanged
        ' Every numeric input shares one handler, which clears the error shown on that input only.
        AddHandler numLOA.ValueChanged, AddressOf numValues_ValueChanged
        AddHandler numLWL.ValueChanged, AddressOf numValues_ValueChanged
        AddHandler chkLWL.CheckedChanged, AddressOf chkLWL_CheckedChanged
        AddHandler numDSP.ValueChanged, AddressOf numValues_ValueChanged
        AddHandler numSA_mn.ValueChanged, AddressOf numValues_ValueChanged
        AddHandler numSA_jib.ValueChanged, AddressOf numValues_ValueChanged
        AddHandler chkSpin.CheckedChanged, AddressOf chkSpin_CheckedChanged
        AddHandler numSA_spin.ValueChanged, AddressOf numValues_ValueChanged
        AddHandler numSA_asym.ValueChanged, AddressOf numValues_ValueChanged
        AddHandler chkAsym.CheckedChanged, AddressOf chkAsym_CheckedChanged

    End Sub

    '* LWL overrides LOA when checked
    Public ReadOnly Property WaterlineLength As Double
        Get

            ' Without the waterline box checked, waterline length is estimated as 90% of LOA. For
            ' example, an LOA of 30 ft gives 27 ft, which becomes 27 × 0.3048 = 8.2296 m.
            WaterlineLength = IIf(chkLWL.Checked, numLWL.Value, numLOA.Value * 0.9)

            If cboUnits.SelectedIndex = 1 Then
                WaterlineLength *= LFT_2_MET
            End If

        End Get
    End Property

    Public ReadOnly Property Displacement As Double
        Get
            Displacement = System.Convert.ToDouble(numDSP.Value)

            If cboUnits.SelectedIndex = 1 Then
                Displacement *= P_LB_2_KG
            End If

            ' The input is in thousands (see the unit labels), so this returns kilograms. For
            ' example, 5 in imperial gives 5 × 0.4535924 × 1000 = 2267.962 kg.
            Displacement = Displacement * 1000
        End Get
    End Property

    Public ReadOnly Property MainJibArea As Double
        Get
            ' The main and jib areas are added in the entered unit before any conversion.
            MainJibArea = System.Convert.ToDouble(numSA_mn.Value + numSA_jib.Value)

            If cboUnits.SelectedIndex = 1 Then
                MainJibArea *= P_FTSQ_2_METSQ
            End If
        End Get
    End Property

    Public ReadOnly Property SpinnakerArea As Double
        Get
            SpinnakerArea = 0
            If chkSpin.Checked Then
                ' The spinnaker figure includes the mainsail. For example, 300 + 600 ft² gives 900
                ' × 0.092903 = 83.6127 m².
                SpinnakerArea = System.Convert.ToDouble(numSA_mn.Value + numSA_spin.Value)
            Else
                ' With no spinnaker, the 0 assigned above is returned and no conversion is done.
                Exit Property
            End If

            If cboUnits.SelectedIndex = 1 Then
                SpinnakerArea *= P_FTSQ_2_METSQ
            End If
        End Get
    End Property

    Public ReadOnly Property AsymmetricArea As Double
        Get
            AsymmetricArea = 0
            If chkAsym.Checked Then
                ' The mainsail is likewise included in the asymmetric total.
                AsymmetricArea = System.Convert.ToDouble(numSA_mn.Value + numSA_asym.Value)
            Else
                Exit Property
            End If


            If cboUnits.SelectedIndex = 1 Then
                AsymmetricArea *= P_FTSQ_2_METSQ
            End If
        End Get
    End Property

    Private Sub VesselInputForm_Load(sender As Object, e As EventArgs)
        ' With no selection, the index is -1 and no property would convert. Defaulting to 0 makes
        ' metric explicit.
        If cboUnits.SelectedIndex < 0 Then cboUnits.SelectedIndex = 0
        ' The handlers were attached after InitializeComponent, so designer-set values never
        ' raised them. Calling them here syncs the labels and enabled states.
        cboUnits_SelectedIndexChanged(cboUnits, EventArgs.Empty)
        chkLWL_CheckedChanged(chkLWL, EventArgs.Empty)
        chkSpin_CheckedChanged(chkSpin, EventArgs.Empty)
        chkAsym_CheckedChanged(chkAsym, EventArgs.Empty)
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs)
        ' A length and a sail area are needed before the values can be used.
        epErrorProvider.Clear()
        ' Only the first failing check is flagged. Exit Sub leaves the dialog open for correction,
        ' and optional sail areas are not checked.
        If numLOA.Value <= 0 Then epErrorProvider.SetError(numLOA, "Enter the length overall.") : Exit Sub
        If MainJibArea <= 0 Then epErrorProvider.SetError(numSA_mn, "Enter the sail areas.") : Exit Sub
        ' Setting DialogResult before Close is what gives OK to the caller of ShowDialog.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    '* the unit labels follow the unit system: index 1 is feet, pounds and square feet
    Private Sub cboUnits_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' Any index other than 1, including -1, shows metric labels.
        Dim bImperial As Boolean = (cboUnits.SelectedIndex = 1)
        lblLOAunits.Text = IIf(bImperial, "ft", "m")
        lblLWLunits.Text = lblLOAunits.Text
        lblDSPunits.Text = IIf(bImperial, "x 1000 lb", "x 1000 kg")
        lblSAunits_mn.Text = IIf(bImperial, "ft²", "m²")
        lblSAunits_jib.Text = lblSAunits_mn.Text
        lblSAunits_spin.Text = lblSAunits_mn.Text
        lblSAunits_asym.Text = lblSAunits_mn.Text
        epErrorProvider.Clear()
    End Sub

    Private Sub numValues_ValueChanged(sender As Object, e As EventArgs)
        ' An empty message removes the error icon from the control that raised the event.
        epErrorProvider.SetError(CType(sender, Control), "")
    End Sub

    Private Sub chkLWL_CheckedChanged(sender As Object, e As EventArgs)
        ' Disabling the waterline input matches WaterlineLength ignoring it when the box is
        ' unchecked.
        numLWL.Enabled = chkLWL.Checked
    End Sub

    Private Sub chkSpin_CheckedChanged(sender As Object, e As EventArgs)
        numSA_spin.Enabled = chkSpin.Checked
    End Sub

    Private Sub chkAsym_CheckedChanged(sender As Object, e As EventArgs)
        numSA_asym.Enabled = chkAsym.Checked
    End Sub

End Class
