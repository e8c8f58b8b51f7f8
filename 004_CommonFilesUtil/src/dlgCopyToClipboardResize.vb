Imports System.ComponentModel
''' <summary>
''' Dialog that shows the image's size after resizing, in cm, inches or pixels. The caller reads
''' ResizePercentage and Units after it closes.
''' </summary>
Public Class dlgCopyToClipboardResize

#Region "vars"

    Private intHeight_pix As Integer 'original height in pixels
    Private intWidth_pix As Integer 'original width in pixels
    Private JUST_STARTING_UP As Boolean = True 'suppresses refreshes while the dialog is being set up

    'used to convert initial image to cm
    Private dpi_width As Double 'convert to cm from dpi -- '2.54 cm = 1 in; (2.54 cm / ?) -- NOT SCREEN DPI !!!!
    Private dpi_height As Double
    Private in_width As Double
    Private in_height As Double

#End Region
#Region "Enums and processing"
    ''' <summary>
    ''' Enumeration of values we use in this dialog. Will use these as strings (oh yeah)
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum unitsEnum
        cm
        inch
        pixel
    End Enum

#End Region
#Region "Constructors"

    ''' <summary>
    ''' Initialize the form and set some stuff.
    ''' </summary>
    ''' <param name="title"></param>
    ''' <param name="intHeightpix_"></param>
    ''' <param name="intWidthpix_"></param>
    ''' <param name="units_"></param>
    ''' <param name="initPctg_"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal title As String, ByVal intHeightpix_ As Integer, ByVal intWidthpix_ As Integer,
                   ByVal units_ As String, ByVal initPctg_ As Double, ByVal g As Graphics)
        MyBase.New()
        InitializeComponent()
        Me.lblTitle.Text = title
        'original height, width in pixels
        intHeight_pix = intHeightpix_
        intWidth_pix = intWidthpix_
        'enable controls
        Me.gpResize.Enabled = True
        ' The units are set while JUST_STARTING_UP is still True, so the change event does not
        ' refresh yet.
        cboUnits.SelectedIndex = cboUnits.Items.IndexOf("pixel") 'first set to pixel to set up controls.
        Try
            Me.txtHeight.Text = intHeight_pix
            Me.txtWidth.Text = intWidth_pix
        Catch ex As Exception
            'don't proceed, disable controls
            Me.gpResize.Enabled = False
            ' The flag is still cleared here, but refreshResizeValues exits early because the
            ' group is disabled.
            JUST_STARTING_UP = False
            Exit Sub
        End Try
        ' The value is rounded to one decimal to match the control's DecimalPlaces.
        Dim pctg As Decimal = CDec(Math.Round(initPctg_, 1))
        'just in case
        If (pctg < Me.numPctg.Minimum) Or (pctg > Me.numPctg.Maximum) Then
            pctg = 100
        End If
        Me.numPctg.Value = pctg

        'initialize variables used to convert from dpi -- '2.54 cm = 1 in; (2.54 cm / ?)
        Try
            dpi_width = g.DpiX
            dpi_height = g.DpiY
            'get equiv in cm
            in_width = dpi_width / 2.54
            ' This is pixels per centimetre, e.g. 96 dpi / 2.54 = 37.8 px per cm.
            in_height = dpi_height / 2.54

        Catch ex As Exception
            Me.gpResize.Enabled = False
            JUST_STARTING_UP = False
            Exit Sub
        End Try
        ' Any other unit string falls back to pixel.
        Select Case units_
            Case "cm"
                Me.cboUnits.SelectedIndex = cboUnits.Items.IndexOf("cm")
            Case "inch"
                Me.cboUnits.SelectedIndex = Me.cboUnits.Items.IndexOf("inch")
            Case Else 'px
                Me.cboUnits.SelectedIndex = cboUnits.Items.IndexOf("pixel")
        End Select
        ' The flag is cleared only after the units are restored, so one explicit refresh fills the
        ' boxes.
        JUST_STARTING_UP = False

        'assign resize params
        Call Me.refreshResizeValues()

    End Sub


#End Region

    Private Sub refreshResizeValues()
        Try
            ' This clears the highlight set by the key handler.
            btnApply.BackColor = SystemColors.Control
            If Not gpResize.Enabled Then
                Exit Sub
            End If
            'get pix size, multiply by pctg
            Dim this_picture_height As Integer = Me.intHeight_pix
            Dim this_picture_width As Integer = Me.intWidth_pix
            ' At exactly 100% the original pixel counts are used with no rounding.
            If Not Me.numPctg.Value = 100 Then
                ' The percentage is a Decimal, so Math.Round rounds halves to even, e.g. 5 px at
                ' 50% = 2.5, which gives 2.
                this_picture_height = Math.Round(this_picture_height * Me.numPctg.Value / 100)
                this_picture_width = Math.Round(this_picture_width * Me.numPctg.Value / 100)
            End If

            ' This matches on the combo text, so these strings must stay the same as the cboUnits
            ' items and the unitsEnum names.
            Select Case Me.cboUnits.Text
                Case "cm"  'from dpi x height
                    Me.lblUnitsH.Text = "cm"
                    Me.lblUnitsW.Text = "cm"
                    ' Example: 800 px at 50% is 400 px, and 400 / 37.8 = 10.6 cm at 96 dpi.
                    txtHeight.Text = Math.Round((this_picture_height / in_height), 1)
                    txtWidth.Text = Math.Round((this_picture_width / in_width), 1)
                Case "inch"
                    Me.lblUnitsH.Text = "in"
                    Me.lblUnitsW.Text = "in"
                    ' With the same 400 px at 96 dpi, 400 / 96 = 4.2 in.
                    Me.txtHeight.Text = Math.Round((this_picture_height / dpi_height), 1)
                    Me.txtWidth.Text = Math.Round((this_picture_width / dpi_width), 1)
                Case Else
                    'just update pixel values
                    Me.lblUnitsH.Text = "px"
                    Me.lblUnitsW.Text = "px"
                    txtHeight.Text = Math.Round(CDec(this_picture_height))
                    txtWidth.Text = Math.Round(CDec(this_picture_width))
            End Select
        Catch ex As Exception
            'ignore errors
        End Try
    End Sub

#Region "props/functions"

    ''' <summary>
    ''' Get the resize percentage
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ResizePercentage As Double
        Get
            ' A disabled group means setup failed, so the caller gets no resize.
            If Not gpResize.Enabled Then Return 100
            Return CType(Me.numPctg.Value, Double)
        End Get
    End Property

    ''' <summary>
    ''' Get the text of the selected units
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Units As String
        Get
            ' After a failed setup the caller gets the pixel unit as the default.
            If Not gpResize.Enabled Then Return "pixel"
            Return Me.cboUnits.Text
        End Get
    End Property


#End Region

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub numPctg_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles numPctg.KeyDown
        ' Typing may not change Value yet, so the colour shows that the sizes may be stale until a
        ' refresh.
        btnApply.BackColor = Color.Salmon
    End Sub
    Private Sub numPctg_ValueChanged(sender As Object, e As EventArgs) Handles numPctg.ValueChanged
        If JUST_STARTING_UP Then Exit Sub
        Call refreshResizeValues()
    End Sub

    Private Sub cboUnits_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboUnits.SelectedIndexChanged
        If JUST_STARTING_UP Then Exit Sub
        Call refreshResizeValues()
    End Sub

    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        Call refreshResizeValues()
    End Sub


End Class
