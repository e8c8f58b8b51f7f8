Imports NationalInstruments.UI.WindowsForms
Imports NationalInstruments.UI
Imports NationalInstruments
Imports System.Drawing.Drawing2D


Namespace App
''' <summary>
''' Lists data fields as name and colour pairs taken from a CustomColorScale, with a context menu to
''' edit the scheme or copy the view.
''' </summary>
Public Class ColourSchemeControl

    Public Delegate Sub ColourSchemeChangedHandler(custCol_ As CustomColorScale, fields_ As String())

    Public Sub New(custCol As CustomColorScale, backgroundColour As Boolean, windowColour As Boolean, foreColour As Color, data_fields As String(), temp_found As Boolean)

        'Named "VarNameTemp" because it arranges data fields along rows as name-colour pairs, it arranges isn't temperature-specific
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        If Not IsNothing(data_fields) Then
            ' When data_fields is Nothing, none of these are stored and no scheme is loaded.
            m_BackgroundColour = backgroundColour
            m_windowColour = windowColour
            m_FgCol = foreColour
            m_temp_found = temp_found


            Call LoadColourScheme(custCol, data_fields)
        End If

        AddHandler ctxMenu.Opening, AddressOf ctxMenu_Opening
        AddHandler mnuEditColourScheme.Click, AddressOf mnuEditColourScheme_Click
    End Sub

    Private m_Constructing As Boolean = True


#Region "Members to save time in addition to and updating colour schemes"
    'each time the correct colourscheme is taken from the organiser, or when a new scheme
    'is calculated for a given data point [and colscheme], these members allow us to update
    'the display easily withouht flickering.  Normally they are all called during
    'the construction of frmDataPointActions
    Private m_BackgroundColour As Boolean
    Private m_windowColour As Boolean
    Private m_FgCol As Color
    Private m_data_fields() As String
    Private m_ColourScheme As CustomColorScale
    Private m_temp_found As Boolean

#End Region

    Public Event Changed As ColourSchemeChangedHandler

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

    ''' <summary>
    ''' Typed as Object, so callers must cast the result to String().
    ''' </summary>
    Public ReadOnly Property FieldNames As Object
        Get
            If IsNothing(m_data_fields) Then
                Return Nothing
            Else
                ' UBound is the last index, so the new array has the same length. An empty array
                ' gives UBound -1 and an empty result. Callers get their own array rather than the
                ' stored one.
                Dim fields(UBound(m_data_fields)) As String
                Array.Copy(m_data_fields, fields, m_data_fields.Length)
                Return fields
            End If
        End Get
    End Property

    Public ReadOnly Property ColourScheme As CustomColorScale
        Get
            If IsNothing(m_ColourScheme) Then
                Return Nothing
            Else
                Return m_ColourScheme.Copy()
            End If
        End Get
    End Property

    Public Sub LoadColourScheme(schmdata As CustomColorScale, data_fields() As String)
        ' The trim changes the caller's scale object in place. A Nothing Description would throw
        ' here.
        schmdata.Description = schmdata.Description.Trim
        CreateVarNameColourDisplay(schmdata, data_fields)

    End Sub

    Private Sub mnuCopyToClipboard_Click(sender As Object, e As EventArgs) Handles mnuCopyToClipboard.Click
        Utilities.SaveChartToClipboard(Me)
    End Sub

End Class
End Namespace
