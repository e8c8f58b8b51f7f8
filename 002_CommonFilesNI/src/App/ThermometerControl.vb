' Sizes and positions a thermometer-style gauge that displays one custom colour scale, optionally
' with a caption or a side label holding the scale's description. The constructor picks one of
' five layouts from the addScales, showWholeWindow and arrangeHoriz flags, sets the control and
' gauge sizes to suit, applies the background colour, and only then attaches the scale through
' AddScale. The Thermometer property hands callers the gauge itself, and a context-menu item
' copies the whole control to the clipboard through Utilities.
Imports System.Drawing.Drawing2D
Imports NationalInstruments.UI.WindowsForms
Imports NationalInstruments.UI
Imports NationalInstruments

Namespace App
Public Class ThermometerControl
    'Windows form used to represent a thermometer

    Public ReadOnly Property Thermometer As Thermometer
        Get
            Return thTrackColourScheme
        End Get
    End Property

    Private m_FirstPaint As Boolean = True
    Private m_IsDirty As Boolean = False
    Private m_AutoScale As Boolean = True

    Public Property IsDirty As Boolean
        Get
            Return m_IsDirty
        End Get
        Set(value As Boolean)
            m_IsDirty = value
        End Set
    End Property

    Public Property AutoScale As Boolean
        Get
            Return m_AutoScale
        End Get
        Set(value As Boolean)
            m_AutoScale = value
        End Set
    End Property

    Public Delegate Sub ThermometerRefreshHandler()

    Public Event Changed As ThermometerRefreshHandler

    Public Sub New(scl As CustomColorScale, showWholeWindow As Boolean, arrangeHoriz As Boolean, backCol As Color, addScales As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'turn off labels that aren't used anyway
        Label1.Visible = False
        lblLabel.Visible = False


        ' In every layout of this branch the gauge sits at y = -2 and is made taller than the
        ' control (Me.Height + 25 or + 22), so the part below the control's bottom edge is clipped
        ' off.
        If addScales Then '/single colour temperature
            'still hardcoded dimensions from the colour settings form

            thTrackColourScheme.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            thTrackColourScheme.ScalePosition = CType(2, NumericScalePosition)


            If showWholeWindow Then
                If arrangeHoriz Then  '/no labels displayed
                    thTrackColourScheme.CaptionVisible = True
                    thTrackColourScheme.CaptionPosition = CType(0, CaptionPosition)
                    thTrackColourScheme.Location = New Point(0, -2)
                    Me.Height = 53
                    thTrackColourScheme.Size = New Size(Me.Width, Me.Height + 25)
                Else
                    thTrackColourScheme.CaptionVisible = False
                    lblLabel.Visible = True
                    lblLabel.AutoSize = True
                    lblLabel.Text = scl.Description
                    lblLabel.BackColor = backCol
                    lblLabel.Top = 0
                    lblLabel.Left = 0
                    ' The label auto-sizes once so its width fits the description, then that width
                    ' is frozen and AutoSize is turned off so the height can be stretched freely.
                    Dim lbl_w As Integer = lblLabel.Width
                    lblLabel.AutoSize = False
                    lblLabel.Width = lbl_w
                    lblLabel.Height = Me.Height
                    lblLabel.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
                    lblLabel.TextAlign = ContentAlignment.MiddleCenter
                    ' The label took the control's old height, but its top and bottom anchors make
                    ' it follow this new height of 33.
                    Me.Height = 33
                    ' The gauge starts where the label ends and fills the remaining width.
                    thTrackColourScheme.Location = New Point(lblLabel.Width, -2)
                    thTrackColourScheme.Size = New Size(Me.Width - lblLabel.Width, Me.Height + 22) '/22 to cancel out spill
                    thTrackColourScheme.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                End If
            Else '/form shows range of colours but without window
                thTrackColourScheme.CaptionVisible = False
                thTrackColourScheme.Location = New Point(0, -2)
                Me.Height = 33
                thTrackColourScheme.Size = New Size(Me.Width, Me.Height + 22)

            End If
        Else  '/show the whole shebang - what normally happens
            thTrackColourScheme.ScalePosition = CType(8, NumericScalePosition)
            Dim maxwidth As Integer = 0
            ' Each colour-map value, then the range minimum and maximum, is measured by setting it
            ' as the hidden Label1's text and reading its width. With an empty colour map maxwidth
            ' stays 0.
            If scl.ColorMap.Count > 0 Then '/find widest string 
                For n As Integer = 0 To scl.ColorMap.Count - 1
                    Label1.Text = CType(scl.ColorMap(n).Value, String)
                    If Label1.Width > maxwidth Then maxwidth = Label1.Width
                Next
                Label1.Text = CType(scl.Range.Minimum, String)
                If Label1.Width > maxwidth Then maxwidth = Label1.Width
                Label1.Text = CType(scl.Range.Maximum, String)
                If Label1.Width > maxwidth Then maxwidth = Label1.Width
            End If

            If showWholeWindow Then
                ' For example, a widest value of 30 gives 30 * 2 + 25 = 85; a 70-wide description
                ' raises this to 95; Me.Width is then Max(95, 80) = 95.
                maxwidth = maxwidth * 2 + 25
                thTrackColourScheme.CaptionVisible = True
                thTrackColourScheme.CaptionPosition = CType(0, CaptionPosition)
                thTrackColourScheme.CaptionVerticalOrientation = CType(0, VerticalCaptionOrientation)
                thTrackColourScheme.Location = New Point(0, -2)
                Label1.Text = scl.Description
                If Label1.Width + 25 > maxwidth Then maxwidth = Label1.Width + 25

                Me.Height = 150
                Me.Width = System.Math.Max(maxwidth, 80)
                thTrackColourScheme.Size = New Size(Me.Width, Me.Height)
                thTrackColourScheme.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
            Else
                ' The product is stored back into an Integer, so it is rounded, e.g. 40 becomes
                ' 44.
                maxwidth = maxwidth * 1.1

                thTrackColourScheme.CaptionVisible = False

                Me.Width = maxwidth + 20

                ' With maxwidth 44 the control is 64 wide and the gauge, 114 wide, starts at x =
                ' -54, so its leftmost 54 pixels fall outside the control.
                thTrackColourScheme.Location = New Point(-maxwidth - 10, -2)

                Me.Height = 150
                thTrackColourScheme.Size = New Size(maxwidth + 70, Me.Height)
                thTrackColourScheme.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
            End If
        End If

        ' The background colour is applied to the control and the gauge after the layout, so every
        ' branch gets it.
        thTrackColourScheme.Visible = True
        Me.BackColor = backCol
        thTrackColourScheme.BackColor = backCol

        Call AddScale(scl)

        AddHandler mnuEditColourScheme.Click, AddressOf mnuEditColourScheme_Click
    End Sub

    Private Sub ctxMenu_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ctxMenu.Opening

    End Sub

    Sub AddScale(scl As CustomColorScale)
        ' Clearing first means repeated calls leave exactly one scale on the gauge.
        thTrackColourScheme.Scales.Clear() '/may not be necessary
        thTrackColourScheme.Scales.Add(scl)
        ' These settings are made on the scale object after it is added, so they affect the scale
        ' the gauge now holds.
        scl.RangeVisible = True
        scl.RangeColor = Drawing.Color.White
        scl.ColorMapVisible = True
        scl.ColorMapWidth = 1
    End Sub

    Private Sub mnuCopyToClipboard_Click(sender As Object, e As EventArgs) Handles mnuCopyToClipboard.Click
        Utilities.SaveChartToClipboard(Me)
    End Sub

End Class
End Namespace
