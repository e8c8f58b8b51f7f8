Imports System.IO

Namespace App
Public Class ColorPickerDialog

    Private thermMap As New Hashtable
    Private selectedTag As String = ""
    ''' <summary>
    ''' Five preset colours; index i is painted onto colour button i in the constructor loop below.
    ''' </summary>
    Private colours() As Color = {Color.LightGray, Color.Cyan, Color.Lime, Color.Yellow, Color.Red}
    Private loadColoursFile As String
    Private saveColoursFile As String

    Public Sub New(ByVal m_loadColours As String, ByVal m_saveColours As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        DialogResult = Windows.Forms.DialogResult.Cancel

        '' create a map to reduce code and uncover all thermometers
        loadColoursFile = m_loadColours
        saveColoursFile = m_saveColours

        ' Hashtable.Add throws on a duplicate key, so each thermometer may be registered only
        ' once.
        thermMap.Add(th2Colour_i, EmbeddedResources.lj(5082))
        thermMap.Add(th3Colour_i, EmbeddedResources.lj(5047))
        thermMap.Add(th4Colour_i, EmbeddedResources.lj(5052))
        thermMap.Add(th5Colour_i, EmbeddedResources.lj(5057))
        thermMap.Add(th2Colour_d, EmbeddedResources.lj(5062))
        thermMap.Add(th3Colour_d, EmbeddedResources.lj(5067))
        thermMap.Add(th4Colour_d, EmbeddedResources.lj(5072))
        thermMap.Add(th5Colour_d, EmbeddedResources.lj(5077))

        '' loop through the thermometers
        For Each therm As NationalInstruments.UI.WindowsForms.Thermometer In thermMap.Keys
            '' we are going to use the icons for quick access of the colours (below)... so reset the range
            therm.Range = New NationalInstruments.UI.Range(0, 10)
            therm.RangeFills.Clear()
            therm.CustomDivisions.Clear()
            '' tag them with the name of the respective globals (so that we can just toggle the tagged string property
            '' by using the hashMap)
            therm.Tag = CStr(thermMap.Item(therm))

            '' add event handlers for the mouse events
            AddHandler therm.MouseDown, AddressOf Me.ThermClickEvents
            ' A single click raises MouseDown before MouseClick, so both handlers run for the same
            ' click.
            AddHandler therm.MouseClick, AddressOf Me.ThermRightClickEvents
        Next

        ' Loading happens only when a path is given and the file exists; otherwise the preset
        ' colours stay.
        If m_loadColours <> "" Then
            If File.Exists(m_loadColours) Then
                LoadIniFile()
            End If
        End If

        ResetGui()

        For i As Integer = 0 To 4

            Me.ColBtn(i).BackColor = colours(i)
            AddHandler Me.ColBtn(i).Click, AddressOf ColClick
        Next

        th2Colour_i_Click(th2Colour_i)
    End Sub

    ''' <summary>
    ''' Indexes 0 to 4 map to the colour buttons; any other index returns btnNothing, never Nothing.
    ''' </summary>
    Private ReadOnly Property ColBtn(ByVal index As Integer) As Button
        Get
            Select Case index
                Case 0
                    Return btnCol0
                Case 1
                    Return btnCol1
                Case 2
                    Return btnCol2
                Case 3
                    Return btnCol3
                Case 4
                    Return btnCol4
                Case Else
                    Return btnNothing
            End Select
        End Get
    End Property

End Class
End Namespace
