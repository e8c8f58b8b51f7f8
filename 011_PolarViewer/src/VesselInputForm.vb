Public Class VesselInputForm
    Dim m_initialized As Boolean = True
    Private Const LFT_2_MET As Double = 0.3048         '* ft to m
    Private Const LFT_2_MET_INV As Double = 3.28084    '* m to ft
    Private Const P_LB_2_KG As Double = 0.4535924      '* 0.4535924 kg per pound
    Private Const P_LB_2_KG_INV As Double = 2.2046224  '* 2.205 pounds per kg
    Private Const P_FTSQ_2_METSQ = 10.764              '* square meters to square feet
    Private Const P_FTSQ_2_METSQ_INV = 0.092903        '* square feet to square meters

    ''' <summary>
    ''' Handlers are attached after InitializeComponent, so values set by the designer do not fire
    ''' them.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler Me.Load, AddressOf VesselInputForm_Load
        AddHandler OK_Button.Click, AddressOf OK_Button_Click
        AddHandler Cancel_Button.Click, AddressOf Cancel_Button_Click
        AddHandler cboUnits.SelectedIndexChanged, AddressOf cboUnits_SelectedIndexChanged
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

            ' Without a checked LWL, waterline is estimated as 90% of LOA, e.g. LOA 10 gives 9.
            ' Unit conversion follows, so the estimate works in either system.
            WaterlineLength = IIf(chkLWL.Checked, numLWL.Value, numLOA.Value * 0.9)

            ' Only index 1 is converted; any other selection is taken as metric.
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

            ' The factor of 1000 is applied after the pound conversion, so it scales both unit
            ' choices.
            Displacement = Displacement * 1000
        End Get
    End Property

    Public ReadOnly Property MainJibArea As Double
        Get
            MainJibArea = System.Convert.ToDouble(numSA_mn.Value + numSA_jib.Value)

            If cboUnits.SelectedIndex = 1 Then
                ' 0.092903 turns square feet into square meters: 100 ft² gives 9.29 m².
                MainJibArea *= P_FTSQ_2_METSQ_INV
            End If
        End Get
    End Property

    Public ReadOnly Property SpinnakerArea As Double
        Get
            SpinnakerArea = 0
            If chkSpin.Checked Then
                ' The returned area is main plus spinnaker, not the spinnaker alone. Unchecked
                ' returns 0 and skips conversion.
                SpinnakerArea = System.Convert.ToDouble(numSA_mn.Value + numSA_spin.Value)
            Else
                Exit Property
            End If

            If cboUnits.SelectedIndex = 1 Then
                SpinnakerArea *= P_FTSQ_2_METSQ_INV
            End If
        End Get
    End Property

    Public ReadOnly Property AsymmetricArea As Double
        Get
            AsymmetricArea = 0
            If chkAsym.Checked Then
                ' The returned area is main plus asymmetric sail, as for the spinnaker.
                AsymmetricArea = System.Convert.ToDouble(numSA_mn.Value + numSA_asym.Value)
            Else
                Exit Property
            End If


            If cboUnits.SelectedIndex = 1 Then
                AsymmetricArea *= P_FTSQ_2_METSQ_INV
            End If
        End Get
    End Property

End Class
