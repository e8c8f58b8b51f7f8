Imports System.Drawing
Imports Newtonsoft.Json

Namespace CommonFilesNI
Public Class JsonColourScheme

    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property name As String
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property variable As String
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property filename As String
    ''' <summary>
    ''' Nullable so a scheme with no setting is left out of the saved JSON and stays distinct from
    ''' an explicit false.
    ''' </summary>
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property enabled As Boolean?
    ''' <summary>
    ''' toggle for whether color gradient should be interpolated between values, versus discrete values
    ''' </summary>
    Public Property interpolate As Boolean = True
    ''' <summary>
    ''' Starts empty, so a new scheme or JSON without a mapping key never gives a Nothing list.
    ''' </summary>
    Public Property mapping As New List(Of ColourScaleMapping)

End Class

Public Class ColourScaleMapping
    ''' <summary>
    ''' numerical value on the colourmap that should be matched to the specified colour. Units are arbitrary of dependent variable for the current experiment
    ''' </summary>
    Public Property value As Double
    ''' <summary>
    ''' html colour code to be used when the color scale is at the numerical value
    ''' </summary>
    Public Property colour As String
End Class
End Namespace
