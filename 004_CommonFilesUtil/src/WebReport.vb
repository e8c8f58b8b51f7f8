Imports Newtonsoft.Json
Imports CommonFilesUtil.JalneRel

Public NotInheritable Class WebReport


    'Terminology:
    'Line: a data line e.g. a time series or collection of lines connecting points that depend on at least one variable
    'Point: a collection of data points, where the dependence between the variables is not specified. To display on X/Y/Polar graphs
    'Series: a collection of points on an XY chart.
    'These are stored in Newtonsoft.Json.JSON format for viewing in the web report

    'VERSION NUMBER changes to indicate a change in the format.
    Const JSON_CHART_VERSION As Integer = 221004
    ''' <summary>
    ''' Bump this separately from JSON_CHART_VERSION when the JsonGraph layout changes. The two
    ''' numbers are independent.
    ''' </summary>
    Const JSON_GRAPH_VERSION As Integer = 211220

    Public Const DOWN_SAMPLE_MAX_NUM_POINTS As Integer = 100

#Region "SubClasses"
    ''' <summary>
    ''' Top-level document for the map chart. boats and title are always written, while the optional
    ''' settings and lists are omitted when Nothing. version defaults to JSON_CHART_VERSION.
    ''' </summary>
    Public Class JsonChart

        ''' <summary>
        ''' Version number to indicate when format changes. See the const at the top of this file.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property version As Integer? = JSON_CHART_VERSION


        ''' <summary>
        ''' name that will be displayed when viewing in the web report.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property name As String = Nothing

        ''' <summary>
        ''' Used to identify this object. Looked for when refreshing data
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property tag As String = Nothing


        ''' <summary>
        ''' Chart title
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property title As String = ""


        ''' <summary>
        ''' Extra comments or thoughts
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property comments As String = Nothing



        ''' <summary>
        ''' Which direction will be 'up' when the web chart is loaded, e.g.direction of travel, true north
        ''' </summary>
        ''' <returns>manual, mean course over ground, mean heading, true north</returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property chartupdir As Integer? = 0


        ''' <summary>
        ''' If updir=manual, this is the central coordinates
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property chartcentrelatlon As Double() = Nothing


        ''' <summary>
        ''' Distance from the chart centre to the top and bottom of the chart view. The left and right sides are then set to provide the correct geographical area.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property range_lat_nm As Double? = Nothing


        ''' <summary>
        ''' Distance from the chart centre to the left and right side of the chart view, i.e. half the width of the view
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property range_lon_nm As Double? = Nothing


        ''' <summary>
        ''' What time to display in the map when first loaded. Otherwise start time will be used.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property displayattime As Double? = Nothing


        ''' <summary>
        ''' Draw boats at their scale length and width, or else as a fixed pixel size (scaled with the map zoom level)
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property drawboatsatscale As Boolean? = False

        ''' <summary>
        ''' Width of the boat in pixels at its widest point. Number of pixels the boat length is scaled by to calculate the boat width
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property boatsizepixels As Double? = Nothing

        ''' <summary>
        ''' Show or hide gridlines on the map
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property gridlinesvisible As Boolean? = False

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property gridlinesspacing_m As Double? = Nothing

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property gridlinesorientation As Double? = Nothing

        ''' <summary>
        ''' 2020: Current size is to large to safely load in the browser. Maybe it doesn't need to be though. 
        ''' Storing the default data frequency allows for the size it force a github upload of files. 
        ''' This value could be used to thin out unused high sampled data when displaying the website to make it smaller.
        ''' In the meantime, we should try to use smaller datasets with lower sample rates and fewer decimals.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property defaultdatafreq_seconds As Double? = Nothing

        ''' <summary>
        ''' Maximum spacing that the datasets have been interpolated to.  This maybe of use anyway, if we information in the chart about the quality of generated data eg, cumulative error/accuracy. 
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property maxinterpolationstep_seconds As Double? = Nothing

        ''' <summary>
        ''' Show timestamps, if data not already displayed at original frequency
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property timestampsvisible As Boolean? = False


        ''' <summary>
        ''' Step in seconds between timestamps
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property timestampsstep_seconds As Double? = Nothing


        ''' <summary>
        ''' Which absolute time timestamps are set relative to. I.e. do all timestamps end in xx00, or xx30, or xx15, xx30, xx45 for example
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property timestamps_relativeto As Double? = Nothing


        ''' <summary>
        ''' User relative or absolute times for display? json chart is off before the event and ends after 
        ''' therefore either relative to start of event or relative to end of event
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property userelativetime As Boolean? = Nothing

        ''' <summary>
        ''' List of variables to display on the chart
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property timegraphs As List(Of JsonChart_TimeGraph) = Nothing


        ''' <summary>
        ''' List of variables to display on the boats and wind displays
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property displays As List(Of JsonChart_BoatAndVariable) = Nothing


        ''' <summary>
        ''' Boats and their their perf data
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property boats As List(Of WRBoatData) = New List(Of WRBoatData)


        ''' <summary>
        ''' Waypoints etc
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property marks As List(Of WRPoint) = Nothing

        ''' <summary>
        ''' Lines to draw on the map
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property lines As List(Of WRLine) = Nothing

    End Class

    ''' <summary>
    ''' Both properties are always written. variables is [] when nothing has been added.
    ''' </summary>
    Public Class JsonChart_TimeGraph
        Public Property ismultiboat As Boolean = False
        Public Property variables As New List(Of String)

    End Class

    ''' <summary>
    ''' Both properties are omitted when Nothing, so an empty instance serializes as {}.
    ''' </summary>
    Public Class JsonChart_BoatAndVariable

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property variable As String = Nothing

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property boat As String = Nothing
    End Class

    ''' <summary>
    ''' label, perfdata, hullcolour and ismonohull start non-null, so their NullValueHandling
    ''' applies only when a caller sets them to Nothing. An empty perfdata is written as [].
    ''' timestamps, gpslat, gpslon, headingvariable and twdvariable are always written.
    ''' </summary>
    Public Class WRBoatData

        ''' <summary>
        ''' Display label on map?
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property label As String = ""


        ''' <summary>
        ''' Show or hide label
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property labelvisible As Boolean? = False


        ''' <summary>
        ''' Hull colour
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property hullcolour As String = "STR_224247"


        ''' <summary>
        ''' true=monohull; false=catamaran. Determines boat plot shape.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property ismonohull As Boolean? = True


        ''' <summary>
        ''' Hull length in feet. Needed to draw hull
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property hulllength_ft As Double? = Nothing


        ''' <summary>
        ''' Hull width in feet. Needed to draw hull
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property hullwidth_ft As Double? = Nothing


        ''' <summary>
        ''' timestamps
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property timestamps As List(Of Double) = New List(Of Double)


        ''' <summary>
        ''' GPS Latitude
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property gpslat As List(Of Double) = New List(Of Double)


        ''' <summary>
        ''' gps longitude
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property gpslon As List(Of Double) = New List(Of Double)


        ''' <summary>
        ''' Heading variable so that boat can be drawn however
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property headingvariable As String = ""

        ''' <summary>
        ''' Always written, as an empty string by default.
        ''' </summary>
        Public Property twdvariable As String = ""
        ''' <summary>
        ''' Track line thickness factor - multiplies the default thickness, as determined by the zoom level. 
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property trackthickness As Double? = Nothing


        ''' <summary>
        ''' Perf Variable which is used to set the track's colour
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property colourtrackby As String = Nothing

        ''' <summary>
        ''' Boat perf data available to display and graph
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property perfdata As List(Of BoatPerfData) = New List(Of BoatPerfData)

        ''' <summary>
        ''' Boat perf events
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property perfevents As List(Of BoatPerfEvents) = Nothing


        ''' <summary>
        ''' External annotations
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property annotations As List(Of WRPointLabel) = Nothing
    End Class

    ''' <summary>
    ''' label is always written. type, decimals and values are omitted when Nothing.
    ''' </summary>
    Public Class BoatPerfData
        Public Property label As String = ""

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property type As String = Nothing

        ''' <summary>
        ''' Ignore drops this field only when it is set to Nothing. The default empty string is
        ''' written.
        ''' </summary>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property units As String = ""

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property decimals As Integer? = Nothing

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property values As List(Of Double) = Nothing

    End Class

    ''' <summary>
    ''' type and timestamp are always written. isstate, label, pointstyle and hidden appear only
    ''' when set. colour starts as an empty string, so it is written unless it is set to Nothing.
    ''' </summary>
    Public Class BoatPerfEvents
        Public Property type As String = ""

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property isstate As Boolean? = Nothing

        ''' <summary>
        ''' A non-nullable Double, always written, as 0 when unset.
        ''' </summary>
        Public Property timestamp As Double


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property label As WRPointLabel = Nothing

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property colour As String = ""

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property pointstyle As WRPointStyle = Nothing

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property hidden As Boolean? = Nothing

    End Class

    ''' <summary>
    ''' Display options for the chart. Most members are plain Booleans and are always written.
    ''' </summary>
    Public Class JsonChartUIOptions

        Public Property timestampsvisible As Boolean = False
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property timestampsstep_seconds As Double? = Nothing
        Public Property timestampsrelative As Boolean = False
        Public Property chartupnorth As Boolean = True
        Public Property drawboatatscale As Boolean = False

        ''' <summary>
        ''' NullValueHandling has no effect on a non-nullable Integer, so this is always written, as
        ''' 0 when unset.
        ''' </summary>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property drawboatfixedsize_pixels As Integer = 0
        Public Property trackthickness As Double = 1.0
        Public Property gridlinesvisible As Boolean = False

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property gridlinesstep As Integer? = Nothing
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property gridlinesstepunits As String = Nothing
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property gridlinesalignto As Integer? = Nothing
        Public Property displays_showdate As Boolean = False
        Public Property displays_showtime As Boolean = True
        Public Property displays_showtimer As Boolean = False
        ''' <summary>
        ''' Always written, as [] when empty. HasVariable scans this list by name.
        ''' </summary>
        Public Property variables As New List(Of JsonChartOptions_Variable)


        ''' <summary>
        ''' Returns a Boolean boxed as Object. The result is True when any entry's name equals var
        ''' under the = operator, and False for an empty list.
        ''' </summary>
        Public Function HasVariable(var As String) As Object
            If variables.Count = 0 Then
                Return False
            End If

            ' The scan stops at the first match, so duplicate names are not detected.
            For Each v In variables
                If v.name = var Then
                    Return True
                End If
            Next
            Return False
        End Function

        Public Property exportannotations As Boolean = True
        Public Property exportevents As Boolean = True

        Public Property ignorestaysails As Boolean = False

        Public Property ignoremainsails As Boolean = True

        Public Property exporttackgybes As Boolean = True

        ''' <summary>
        ''' Both colour-mapping lists start empty and are always written.
        ''' </summary>
        Public Property eventcolourmapping As New List(Of JsonChartOptions_ColourMapping)

        Public Property tackgybecolourmapping As New List(Of JsonChartOptions_ColourMapping)


        ''' <summary>
        ''' Omitted unless set.
        ''' </summary>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property mintimebetweentackgybes_sec As Integer? = Nothing
    End Class


    Public Class JsonChartOptions_Variable


        ''' <summary>
        ''' Declared because adding the three-argument constructor removes the implicit
        ''' parameterless one. This keeps New JsonChartOptions_Variable() and object initialisers
        ''' available.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' display and graph become explicit True or False here and are therefore always written.
        ''' The parameterless form leaves them Nothing, so they are omitted from the JSON.
        ''' </summary>
        Public Sub New(name_ As String, display_ As Boolean, graph_ As Boolean)
            name = name_
            display = display_
            graph = graph_
        End Sub

        Public Property name As String = ""


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property display As Boolean? = Nothing


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property graph As Boolean? = Nothing

    End Class

    ''' <summary>
    ''' Neither property has NullValueHandling, so unset values are written as null.
    ''' </summary>
    Public Class JsonChartOptions_ColourMapping

        Public Property name As String
        Public Property colour As String
    End Class

    ''' <summary>
    ''' size is a Double, so its NullValueHandling never applies and it is always written, as 0 when
    ''' unset. shape is always written. The other members appear only when set.
    ''' </summary>
    Public Class WRPointStyle

        ''' <summary>
        ''' name to display when talking about the style
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property name As String = Nothing


        ''' <summary>
        ''' Used to identify this object. Looked for when refreshing data
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property tag As String = Nothing


        ''' <summary>
        ''' When rendered with canvas the fill opacity can be adjusted
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property fillopacity As Double? = Nothing


        ''' <summary>
        ''' Colour for the border
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property bordercolour As String = Nothing


        ''' <summary>
        ''' With of the border. Does not change with zoom
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property borderthickness As Double? = Nothing


        Public Property shape As String = "STR_63546"


        ''' <summary>
        ''' diameter in Pixels
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property size As Double = 0.0

    End Class

    ''' <summary>
    ''' One graph entry. xyGraphs, multiVarGraph, polarGraph and colourlegend are each omitted when
    ''' Nothing, so only the kinds that were set appear. version, type and label are always written,
    ''' and divID never is.
    ''' </summary>
    Public Class JsonGraph

        ''' <summary>
        ''' Version number to indicate when format changes. See the const at the top of this file.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property version As Integer? = JSON_GRAPH_VERSION



        ''' <summary>
        ''' Allows multiple graphs to be stored in one dataset. The name is used to label
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property name As String = Nothing


        ''' <summary>
        ''' Allows grahs with same name to be identified and can use different formatting (e.g. Manual equipment)
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property tag As String = Nothing


        ''' <summary>
        ''' Type of graph
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property type As String = "STR_224288"


        ''' <summary>
        ''' 'Graph Name' that will be displayed when viewing in the web report.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property label As String = ""


        ''' <summary>
        ''' 'X-Axis label' that will be used for this data. Could be x axis for plots or 0-360 for polar direction
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property xvar As String = Nothing


        ''' <summary>
        ''' units to display
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property xunits As String = Nothing


        ''' <summary>
        ''' Type for the axis
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property xtype As String = Nothing


        ''' <summary>
        ''' Number of decimals to display
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property xDecimals As Integer? = Nothing


        ''' <summary>
        ''' Start of display range
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property xmin As Double? = Nothing


        ''' <summary>
        ''' End of display range
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property xmax As Double? = Nothing


        ''' <summary>
        ''' Invert the axis
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property xaxisinverted As Boolean? = Nothing


        ''' <summary>
        ''' Add a scroll bar to the x axis to see a portion of the range
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property xscrollbar As Boolean? = Nothing


        ''' <summary>
        ''' ID for the div that will house this graph. do not store in json
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>Some code works off the first div always having the diagram and the second the settings</remarks>
        <JsonIgnore()>
        Public Property divID As String = ""


        ''' <summary>
        ''' Data to display as X-Y pairs
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property xyGraphs As List(Of XYGraph) = Nothing


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property multiVarGraph As MultiVarGraph = Nothing


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property polarGraph As PolarGraph = Nothing

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property colourlegend As ColourLegend = Nothing

        ''' <summary>
        ''' Copies the parent's x-axis settings to every child XYGraph. xvar and xunits are always
        ''' overwritten, even with Nothing. xDecimals, xmin and xmax are copied only when the parent
        ''' has a value, so a child keeps its own values when the parent leaves them unset.
        ''' </summary>
        Public Sub PropagatXAxisSettingsToSubXyGraphs()

            ' With xyGraphs Nothing there is nothing to update. Graphs added after this call do
            ' not receive the settings until it runs again.
            If Not IsNothing(xyGraphs) Then
                For Each g In xyGraphs
                    g.xvar = Me.xvar

                    If Me.xDecimals.HasValue Then g.xDecimals = Me.xDecimals
                    g.xunits = Me.xunits
                    If Me.xmin.HasValue Then g.xmin = Me.xmin
                    If Me.xmax.HasValue Then g.xmax = Me.xmax
                Next
            End If
        End Sub
    End Class

    ''' <summary>
    ''' show360 is a non-nullable Boolean, so it is always written despite its NullValueHandling.
    ''' The four lists are omitted when Nothing.
    ''' </summary>
    Public Class PolarGraph
        ''' <summary>
        ''' name to display in combo box etc
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property name As String = Nothing

        ''' <summary>
        ''' Used to identify this object. Looked for when refreshing data
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property tag As String = Nothing


        ''' <summary>
        ''' Outer radius. First point will start at 0 for x (i.e. true north)
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property rmax As Double? = Nothing


        ''' <summary>
        ''' Increment between circular gridlines. Displayed in settings box
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property rstep As Double? = Nothing


        ''' <summary>
        ''' Whether to start with showing the angular range 0-360 displayed, or 0-180,-180-0 
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property show360 As Boolean = False


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property series As List(Of Series) = Nothing

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property lines As List(Of WRLine) = Nothing

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property shapes As List(Of Shape) = Nothing

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property annotations As List(Of PlotAnnotation) = Nothing

        ''' <summary>
        ''' Thins series, lines and shapes in place according to opt. Series lose points chosen at
        ''' random. Lines and shapes are rebuilt as a new set of points spaced evenly along the
        ''' point order. With opt Nothing the graph is left untouched.
        ''' </summary>
        Public Sub DownSampleSeriesLinesAndShapes(opt As DownSampleJsonGraphOptions)

            If Not IsNothing(opt) Then
                ' Any exception ends the whole pass silently and the caller is not told. Lists
                ' processed before the failure stay thinned, and the rest stay as they were.
                Try

                    If opt.Series.DownSample = True Then
                        If Not IsNothing(series) Then
                            If series.Count > 0 Then
                                For Each ser In series
                                    ' The target never drops below MinNumPoints. Example: 1000
                                    ' points, Pctg 20 and MinNumPoints 50 give Max(50, 200) = 200.
                                    ' CInt rounds halves to even, so 5 points at 50% give 2 and 7
                                    ' points at 50% give 4. With Pctg at 100 or more the series is
                                    ' not reduced.
                                    Dim maxpts As Integer = Math.Max(opt.Series.MinNumPoints, CInt(ser.data.Count * opt.Series.Pctg / 100))

                                    ' Points are removed at random, so the survivors keep their
                                    ' order but differ from run to run. Two exports of the same
                                    ' data are therefore not identical.
                                    Dim rnd As New Random
                                    Dim nptsDel As Integer
                                    ' A series already at or below maxpts is skipped. A series
                                    ' whose data is Nothing throws at the line above and ends the
                                    ' pass through the Catch.
                                    While (ser.data.Count > maxpts)
                                        ' The upper bound of Next is exclusive, so every draw is a
                                        ' valid index into the shrinking list.
                                        nptsDel = rnd.Next(0, ser.data.Count)
                                        ser.data.RemoveAt(nptsDel)

                                    End While

                                Next
                            End If
                        End If
                    End If

                    If opt.Lines.DownSample = True Then
                        If lines IsNot Nothing Then
                            If lines.Count > 0 Then
                                For Each ln In lines
                                    If ln.data IsNot Nothing Then
                                        ' Lines at or below MinNumPoints keep their original
                                        ' points and label index. Unlike series, any line above
                                        ' MinNumPoints is rebuilt even when maxpts is not below
                                        ' its count. For example, a 200-point line with Pctg 150
                                        ' comes back with 300 points.
                                        If ln.data.Count > opt.Lines.MinNumPoints Then

                                            'If The number of points is less than Lines.MaxNumPoints then
                                            'interpolate data below to hit that profile. Maybe inaccurate to coarse - let's try this and do a visual check
                                            Dim maxpts As Integer = Math.Max(opt.Lines.MinNumPoints, CInt(ln.data.Count * opt.Lines.Pctg / 100))

                                            'pctg through the line to preserve label
                                            'Don't support reverse labelling direction. 
                                            Dim pctgThroughLinePoint As Double = CDbl(ln.labelPointIndex) / CDbl(ln.data.Count()) 'To preserve label location before pushing data back
                                            Dim n As Integer
                                            Dim x As New List(Of Double)
                                            Dim y As New List(Of Double)
                                            Dim t As New List(Of Double)


                                            'nb polar and x/y ranges are applied at the dataset level so Are the same across all queried data
                                            'and fine to use the same dimension for each polar coord
                                            'Max shape size is applied here as it is only ever going to be circular for p. 
                                            Dim maxshapesizepixels As Double? = ln.data(0).r
                                            ' The first point decides the coordinate system for
                                            ' the whole line. If its r has a value, every point is
                                            ' read as r/theta; otherwise every point is read as
                                            ' x/y.
                                            Dim isPolar As Boolean = maxshapesizepixels.HasValue

                                            For Each p In ln.data
                                                If Not isPolar AndAlso (p.x Is Nothing OrElse p.y Is Nothing) Then
                                                    Continue For
                                                End If
                                                If isPolar Then
                                                    If p.r Is Nothing Or p.theta Is Nothing Then
                                                        Continue For
                                                    End If
                                                    ' For polar lines the x and y lists carry r and
                                                    ' theta, so one interpolation path serves both
                                                    ' coordinate systems.
                                                    x.Add(p.r.Value)
                                                    y.Add(p.theta.Value)

                                                Else
                                                    If p.x Is Nothing Or p.y Is Nothing Then
                                                        Continue For
                                                    End If
                                                    x.Add(p.x.Value)
                                                    y.Add(p.y.Value)

                                                End If

                                                ' t numbers only the points that were kept, so a
                                                ' skipped point closes the gap rather than leaving a
                                                ' hole. Resampling runs along point order, not along
                                                ' time or distance.
                                                t.Add(CDbl(t.Count))
                                            Next

                                            ' If every point was skipped, the line keeps its
                                            ' original data and label index.
                                            If x.Count = 0 Then Continue For

                                            Dim xinterp As New clLinearInterpolation
                                            Dim res1 = xinterp.XYData(t.ToArray, x.ToArray, False, False)

                                            Dim yinterp As New clLinearInterpolation
                                            Dim res2 = yinterp.XYData(t.ToArray, y.ToArray, False, False)

                                            ' The new points carry coordinates only. The name,
                                            ' tag, label, colour, z_colour and style of the
                                            ' original points are not carried over.
                                            Dim tnew As New List(Of WebReport.WRPoint)
                                            For n = 0 To maxpts - 1
                                                ' New points are spaced evenly in index units.
                                                ' Example: 1000 kept points and maxpts 200 give a
                                                ' step of 999 / 199 ≈ 5.02, so n = 100 samples at
                                                ' about 502.0.
                                                Dim a = CDbl(n) * (t.Count - 1) / (maxpts - 1)
                                                Dim xnew = xinterp.Eval(a)
                                                Dim ynew = yinterp.Eval(a)
                                                If isPolar Then
                                                    tnew.Add(New WRPoint With {.r = xnew, .theta = ynew})
                                                Else
                                                    tnew.Add(New WRPoint With {.x = xnew, .y = ynew})
                                                End If
                                            Next

                                            ' ln.data is replaced with a new list rather than
                                            ' edited, so any other reference to the old list still
                                            ' sees every original point.
                                            ln.data = tnew

                                            ' The ratio was taken over the original list length,
                                            ' before any points were skipped. Example: a label at
                                            ' index 250 of 1000 points gives 0.25, and with 200
                                            ' new points the label moves to CInt(0.25 * 200) = 50.
                                            If pctgThroughLinePoint > 0 Then
                                                ln.labelPointIndex = CInt(pctgThroughLinePoint * tnew.Count)
                                            Else
                                                ' An index of 0 is treated as unset, and the label
                                                ' moves to the middle. 200 points give 100, and 201
                                                ' points give CInt(100.5) = 100.
                                                ln.labelPointIndex = CInt(tnew.Count / 2)

                                            End If
                                        End If
                                    End If


                                Next
                            End If
                        End If
                    End If

                    If opt.Shapes.DownSample = True Then
                        If shapes IsNot Nothing Then
                            If shapes.Count > 0 Then
                                For Each shp In shapes


                                    ' A shape counts as polar when data_r holds at least one
                                    ' value. An empty data_r falls through to data_x and data_y.
                                    Dim isPolar As Boolean = (Not IsNothing(shp.data_r) AndAlso shp.data_r.Count > 0)

                                    Dim npts As Integer
                                    Dim maxpts As Integer


                                    If isPolar Then
                                        If shp.data_r Is Nothing Then
                                            Continue For
                                        ElseIf shp.data_r.Count <= opt.Shapes.MinNumPoints Then
                                            Continue For
                                        Else
                                            'Data reduction options
                                            npts = shp.data_r.Count
                                            ' Same target rule as for lines: Max(MinNumPoints,
                                            ' CInt(count * Pctg / 100)). Shapes at or below
                                            ' MinNumPoints are left alone. Above it they are
                                            ' always rebuilt, even when the target exceeds the
                                            ' count.
                                            maxpts = Math.Max(opt.Shapes.MinNumPoints, CInt(shp.data_r.Count * opt.Shapes.Pctg / 100))
                                        End If
                                    Else
                                        If shp.data_x Is Nothing Then
                                            Continue For
                                        ElseIf shp.data_x.Count <= opt.Shapes.MinNumPoints Then
                                            Continue For
                                        Else
                                            'Data reduction options
                                            npts = shp.data_x.Count
                                            maxpts = Math.Max(opt.Shapes.MinNumPoints, CInt(shp.data_x.Count * opt.Shapes.Pctg / 100))
                                        End If

                                    End If

                                    'They now need to be placed into new lists

                                    Dim x As New List(Of Double)
                                    Dim y As New List(Of Double)
                                    Dim t As New List(Of Double)


                                    ' data_theta (polar) or data_y (Cartesian) must be at least as
                                    ' long as the list that set npts. A shorter partner list
                                    ' throws here and ends the pass through the Catch.
                                    For n = 0 To npts - 1

                                        If isPolar Then
                                            x.Add(shp.data_r(n))
                                            y.Add(shp.data_theta(n))
                                        Else
                                            x.Add(shp.data_x(n))
                                            y.Add(shp.data_y(n))
                                        End If

                                        ' As with lines, t is the point index, so the resampling
                                        ' follows the order of the outline.
                                        t.Add(CDbl(t.Count))
                                    Next

                                    If x.Count = 0 Then Continue For


                                    Dim xinterp As New clLinearInterpolation
                                    xinterp.XYData(t.ToArray, x.ToArray, False, False)

                                    Dim yinterp As New clLinearInterpolation
                                    yinterp.XYData(t.ToArray, y.ToArray, False, False)

                                    Dim xnew As New List(Of Double)
                                    Dim ynew As New List(Of Double)
                                    For n = 0 To maxpts - 1
                                        Dim a = CDbl(n) * (t.Count - 1) / (maxpts - 1)
                                        xnew.Add(xinterp.Eval(a))
                                        ynew.Add(yinterp.Eval(a))

                                    Next

                                    ' Both coordinate lists are replaced together, so they stay
                                    ' equal in length at maxpts. bezier_x and bezier_y are not
                                    ' touched and keep their original length.
                                    If isPolar Then
                                        shp.data_r = xnew
                                        shp.data_theta = ynew
                                    Else
                                        shp.data_x = xnew
                                        shp.data_y = ynew
                                    End If
                                Next
                            End If
                        End If
                    End If
                Catch ex As Exception

                End Try


            End If

        End Sub


    End Class

    ''' <summary>
    ''' colour, pattern and linesize are always written. name, tag and opacity appear only when set.
    ''' </summary>
    Public Class LineStyle

        ''' <summary>
        ''' name to display when talking about the style
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property name As String = Nothing


        ''' <summary>
        ''' Used to identify this object. Looked for when refreshing data
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property tag As String = Nothing


        ''' <summary>
        ''' Colour of the line
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property colour As String = "STR_224262"

        ''' <summary>
        ''' Line opacity
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property opacity As Double? = Nothing


        ''' <summary>
        ''' Line Pattern
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property pattern As String = "STR_224277"


        ''' <summary>
        ''' Line size in pixels
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property linesize As Double = 2.0


    End Class

    ''' <summary>
    ''' text is always written. Every other member, including all coordinate fields, is written only
    ''' when set.
    ''' </summary>
    Public Class WRPointLabel
        ''' <summary>
        ''' name to display when talking about the label
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property name As String = Nothing

        ''' <summary>
        ''' Used to identify this object. Looked for when refreshing data
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property tag As String = Nothing

        ''' <summary>
        ''' Text to display
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property text As String = ""


        ''' <summary>
        ''' Font size in points
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property fontsize As Double?


        ''' <summary>
        ''' Has no initialiser, so it is omitted unless set.
        ''' </summary>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property bold As Boolean?


        ''' <summary>
        ''' Text colour.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property colour As String = Nothing

        ''' <summary>
        ''' Colour for the background
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property bgcolour As String = Nothing


        ''' <summary>
        ''' When rendered with canvas the fill opacity can be adjusted
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property bgopacity As Double? = Nothing


        ''' <summary>
        ''' Colour for the border
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property bordercolour As String = Nothing


        ''' <summary>
        ''' With of the border. Do not change with zoom.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property borderthickness As Double? = Nothing


        ''' <summary>
        ''' Which yaxis the label should be displayed on. Only for displayed for xy graphs. Do not return if null
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property yaxis As Integer? = Nothing


        ''' <summary>
        '''  X-axis value that the point should be placed on. Cartesian coords only
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property x As Double? = Nothing


        ''' <summary>
        '''  Y-axis value that the point should be placed on. Cartesian coords only
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property y As Double? = Nothing


        ''' <summary>
        ''' Radial Distance. Polar coords only
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property r As Double? = Nothing


        ''' <summary>
        ''' Angular Distance. Polar coords only
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property theta As Double? = Nothing


        ''' <summary>
        ''' Label keeps lat and lon as Double, unlike PlotAnnotation, which uses Single.
        ''' </summary>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property lat As Double? = Nothing


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property lon As Double? = Nothing


        ''' <summary>
        ''' Which timestamp the point should be placed on. For timeseries data only
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property timestamp As Double? = Nothing


        ''' <summary>
        ''' Copies every property one by one. A property added to Label must be added here too, or
        ''' clones will silently lose it.
        ''' </summary>
        Public Function Clone() As WRPointLabel
            ' Every copied value is a string or a nullable number or Boolean, so the clone shares
            ' no mutable object with the original.
            Return New WRPointLabel With {.name = Me.name, .tag = Me.tag, .text = Me.text, .fontsize = Me.fontsize, .bold = Me.bold, .colour = Me.colour,
                                   .bgcolour = Me.bgcolour, .bgopacity = Me.bgopacity, .bordercolour = Me.bordercolour, .borderthickness = Me.borderthickness,
                                   .yaxis = Me.yaxis, .x = Me.x, .y = Me.y, .r = Me.r, .theta = Me.theta, .lat = Me.lat, .lon = Me.lon, .timestamp = Me.timestamp}
        End Function

    End Class

    ''' <summary>
    ''' colour and opacity are always written. The coordinate lists appear only when set.
    ''' Downsampling treats the shape as polar when data_r has values.
    ''' </summary>
    Public Class Shape

        ''' <summary>
        ''' name to display when talking about the shape
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property name As String = Nothing


        ''' <summary>
        ''' Used to identify this object. Looked for when refreshing data
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property tag As String = Nothing


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property label As WRPointLabel = Nothing


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property showLabelInLegend As Boolean?


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property showLabelInShape As Boolean?


        ''' <summary>
        ''' Whether to use polar coords. Does not consider wrapping
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property polarcoord As Boolean?


        ''' <summary>
        ''' Which yaxis the label should be displayed on. Only for displayed for xy graphs
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property yaxis As Integer? = Nothing


        Public Property colour As String = "STR_224262"


        ''' <summary>
        ''' Always written, with a default of 1.0.
        ''' </summary>
        Public Property opacity As Double = 1.0


        ''' <summary>
        ''' Omitted when Nothing. A shape without a border object carries no border settings in the
        ''' JSON.
        ''' </summary>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property border As LineStyle = Nothing


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property data_x As List(Of Double) = Nothing


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property data_y As List(Of Double) = Nothing


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property data_r As List(Of Double) = Nothing


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property data_theta As List(Of Double) = Nothing


        ''' <summary>
        ''' The bezier lists are not resampled by DownSampleSeriesLinesAndShapes. After thinning
        ''' they keep their original length.
        ''' </summary>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property bezier_x As List(Of Double) = Nothing


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property bezier_y As List(Of Double) = Nothing


    End Class

    ''' <summary>
    ''' showLabels is a non-nullable Boolean, so it is always written despite its NullValueHandling.
    ''' mapping is always written, as [] when empty.
    ''' </summary>
    Public Class ColourLegend
        ''' <summary>
        ''' Name to display
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property name As String = Nothing

        ''' <summary>
        ''' Used to reference the graph - to update its range each call
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property tag As String = Nothing

        ''' <summary>
        ''' Name of the legend, drawn with the bar
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property title As String = ""


        ''' <summary>
        ''' Whether to draw colours with a colour-mapping (continuous) or a point cloud (false)
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property interpolate As Boolean = True

        ''' <summary>
        ''' Whether to display labels next to each point/tick mark
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property showLabels As Boolean = False

        ''' <summary>
        ''' min value
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property min As Double? = Nothing



        ''' <summary>
        ''' max range value
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property max As Double? = Nothing

        Public Property mapping As New List(Of ColourLegendMapping)

    End Class

    Public Class ColourLegendMapping
        ''' <summary>
        ''' A non-nullable Double, always written, as 0 when unset.
        ''' </summary>
        Public Property value As Double

        ''' <summary>
        ''' will be shown when point is hovered over, like name, else if showLabels=true it will be shown next to the point or tick
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property label As String = Nothing
        ''' <summary>
        ''' No NullValueHandling, so this is written as null when unset.
        ''' </summary>
        Public Property colour As String
    End Class

    Public Class XYGraph

        ''' <summary>
        ''' name to display in combo box etc
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property name As String = Nothing

        ''' <summary>
        ''' Used to identify this object. Looked for when refreshing data
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property tag As String = Nothing


        ''' <summary>
        ''' 'X-Axis label' that will be used for this data. 'Y-Axis label' for primary y-axis
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property xvar As String = "STR_224293"
        ''' <summary>
        ''' xvar and yvar are always written. PropagatXAxisSettingsToSubXyGraphs overwrites xvar
        ''' from the parent JsonGraph.
        ''' </summary>
        Public Property yvar As String = "STR_224296"


        ''' <summary>
        ''' name of the parameter that will be shown on the right hand y-axis. Points to be specified in p2values
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property y2var As String = Nothing



        ''' <summary>
        ''' Whether to reverse the primary y-axis values. 
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property yaxisinverted As Boolean? = Nothing


        ''' <summary>
        ''' Whether to reverse the secondary y-axis values. 
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property y2axisinverted As Boolean? = Nothing


        ''' <summary>
        ''' ytype is always written. y2type appears only when set.
        ''' </summary>
        Public Property ytype As String = "STR_63571"


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property y2type As String = Nothing


        ''' <summary>
        ''' JSON object keys are strings, so these Double keys appear in the output as property
        ''' names in text form.
        ''' </summary>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property yAxisValuePairs As Dictionary(Of Double, String) = Nothing


        ''' <summary>
        ''' Same key handling as yAxisValuePairs. The dictionary is omitted entirely when Nothing.
        ''' </summary>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property y2AxisValuePairs As Dictionary(Of Double, String) = Nothing


        ''' <summary>
        ''' Number of decimals to display. only applies to numerical axes
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property xDecimals As Integer? = Nothing


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property yDecimals As Integer? = Nothing


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property y2Decimals As Integer? = Nothing


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property xunits As String = Nothing


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property yunits As String = Nothing


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property y2units As String = Nothing


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property xmin As Double? = Nothing


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property xmax As Double? = Nothing


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property ymin As Double? = Nothing


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property ymax As Double? = Nothing


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property y2min As Double? = Nothing


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property y2max As Double? = Nothing


        ''' <summary>
        ''' whether to add a scrollbar to change the y-axis range
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property yscrollbar As Boolean? = Nothing


        ''' <summary>
        ''' series and lines start as empty lists and are always written, as [] when empty.
        ''' Downsampling still checks for Nothing, because a caller or a JSON null can replace them.
        ''' </summary>
        Public Property series As New List(Of Series)

        Public Property lines As New List(Of WRLine)

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property shapes As List(Of Shape) = Nothing

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property annotations As List(Of PlotAnnotation) = Nothing

        ''' <summary>
        ''' Same rules as PolarGraph.DownSampleSeriesLinesAndShapes, kept as a separate copy. A
        ''' change to one needs the same change in the other, or polar and XY graphs will be thinned
        ''' differently.
        ''' </summary>
        Public Sub DownSampleSeriesLinesAndShapes(opt As DownSampleJsonGraphOptions)
            If Not IsNothing(opt) Then
                ' Any exception ends the whole pass silently. Lists handled before the failure
                ' stay thinned, and the rest stay as they were.
                Try

                    If opt.Series.DownSample Then
                        If Not IsNothing(series) Then

                            If series.Count > 0 Then
                                For Each ser In series
                                    ' Worked target: 1000 points, Pctg 20 and MinNumPoints 50 give
                                    ' 200. CInt rounds halves to even, and Pctg at 100 or more
                                    ' leaves the series alone.
                                    Dim maxpts As Integer = Math.Max(opt.Series.MinNumPoints, CInt(ser.data.Count * opt.Series.Pctg / 100))

                                    ' Random removal keeps the order of the survivors, but which
                                    ' points survive changes on every run.
                                    Dim rnd As New Random
                                    Dim nptsDel As Integer
                                    ' A series whose data is Nothing throws here and ends the
                                    ' pass.
                                    While (ser.data.Count > maxpts)
                                        nptsDel = rnd.Next(0, ser.data.Count)
                                        ser.data.RemoveAt(nptsDel)

                                    End While

                                Next
                            End If
                        End If
                    End If

                    If opt.Lines.DownSample Then

                        If lines IsNot Nothing Then
                            If lines.Count > 0 Then
                                For Each ln In lines
                                    If ln.data IsNot Nothing Then
                                        ' Any line above MinNumPoints is rebuilt, even when the
                                        ' target is above its count. Lines at or below it are left
                                        ' untouched.
                                        If ln.data.Count > opt.Lines.MinNumPoints Then


                                            'If The number of points is less than Lines.MaxNumPoints then
                                            'interpolate data below to hit that profile. Maybe inaccurate to coarse - let's try this and do a visual check
                                            Dim maxpts As Integer = Math.Max(opt.Lines.MinNumPoints, CInt(ln.data.Count * opt.Lines.Pctg / 100))

                                            'pctg through the line to preserve label
                                            'Don't support reverse labelling direction. 
                                            Dim pctgThroughLinePoint As Double = CDbl(ln.labelPointIndex) / CDbl(ln.data.Count()) 'To preserve label location before pushing data back
                                            Dim n As Integer

                                            Dim x As New List(Of Double)
                                            Dim y As New List(Of Double)
                                            Dim t As New List(Of Double)

                                            'nb polar and x/y ranges are applied at the dataset level so Are the same across all queried data
                                            'and fine to use the same dimension for each polar coord
                                            'Max shape size is applied here as it is only ever going to be circular for p. 
                                            Dim maxshapesizepixels As Double? = ln.data(0).r
                                            ' The first point's r decides polar or x/y for the
                                            ' whole line.
                                            Dim isPolar As Boolean = maxshapesizepixels.HasValue

                                            For Each p In ln.data
                                                If Not isPolar AndAlso (p.x Is Nothing OrElse p.y Is Nothing) Then
                                                    Continue For
                                                End If
                                                If isPolar Then
                                                    If p.r Is Nothing Or p.theta Is Nothing Then
                                                        Continue For
                                                    End If
                                                    x.Add(p.r.Value)
                                                    y.Add(p.theta.Value)

                                                Else
                                                    If p.x Is Nothing Or p.y Is Nothing Then
                                                        Continue For
                                                    End If
                                                    x.Add(p.x.Value)
                                                    y.Add(p.y.Value)

                                                End If

                                                ' t counts only the kept points, so resampling
                                                ' follows point order, not time or distance.
                                                t.Add(CDbl(t.Count))
                                            Next

                                            If x.Count = 0 Then Continue For
                                            Dim xinterp As New clLinearInterpolation
                                            Dim res1 = xinterp.XYData(t.ToArray, x.ToArray, False, False)

                                            Dim yinterp As New clLinearInterpolation
                                            Dim res2 = yinterp.XYData(t.ToArray, y.ToArray, False, False)


                                            ' New points carry coordinates only. The name, tag,
                                            ' label, colour and style of the original points are
                                            ' lost.
                                            Dim tnew As New List(Of WebReport.WRPoint)
                                            For n = 0 To maxpts - 1
                                                ' Example: 1000 kept points and a target of 200 give
                                                ' a step of about 5.02 index units.
                                                Dim a = CDbl(n) * (t.Count - 1) / (maxpts - 1)
                                                Dim xnew = xinterp.Eval(a)
                                                Dim ynew = yinterp.Eval(a)
                                                If isPolar Then
                                                    tnew.Add(New WRPoint With {.r = xnew, .theta = ynew})
                                                Else
                                                    tnew.Add(New WRPoint With {.x = xnew, .y = ynew})
                                                End If

                                            Next
                                            ' The line gets a new list, so other references to the
                                            ' old list keep the full data.
                                            ln.data = tnew
                                            ' Label ratio example: index 250 of 1000 becomes 50 of
                                            ' 200. An index of 0 moves the label to the middle of
                                            ' the new points.
                                            If pctgThroughLinePoint > 0 Then
                                                ln.labelPointIndex = CInt(pctgThroughLinePoint * tnew.Count)
                                            Else
                                                ln.labelPointIndex = CInt(tnew.Count / 2)

                                            End If
                                        End If
                                    End If

                                Next
                            End If
                        End If
                    End If

                    If opt.Shapes.DownSample = True Then
                        If shapes IsNot Nothing Then
                            If shapes.Count > 0 Then
                                For Each shp In shapes


                                    ' Polar when data_r holds values. data_theta or data_y must be
                                    ' at least as long as the list that drives npts, or the loop
                                    ' below throws.
                                    Dim isPolar As Boolean = (Not IsNothing(shp.data_r) AndAlso shp.data_r.Count > 0)

                                    Dim npts As Integer
                                    Dim maxpts As Integer


                                    If isPolar Then
                                        If shp.data_r Is Nothing Then
                                            Continue For
                                        ElseIf shp.data_r.Count <= opt.Shapes.MinNumPoints Then
                                            Continue For
                                        Else
                                            'Data reduction options
                                            npts = shp.data_r.Count
                                            maxpts = Math.Max(opt.Shapes.MinNumPoints, CInt(shp.data_r.Count * opt.Shapes.Pctg / 100))
                                        End If
                                    Else
                                        If shp.data_x Is Nothing Then
                                            Continue For
                                        ElseIf shp.data_x.Count <= opt.Shapes.MinNumPoints Then
                                            Continue For
                                        Else
                                            'Data reduction options
                                            npts = shp.data_x.Count
                                            maxpts = Math.Max(opt.Shapes.MinNumPoints, CInt(shp.data_x.Count * opt.Shapes.Pctg / 100))
                                        End If

                                    End If

                                    'They now need to be placed into new lists

                                    Dim x As New List(Of Double)
                                    Dim y As New List(Of Double)
                                    Dim t As New List(Of Double)


                                    For n = 0 To npts - 1

                                        If isPolar Then
                                            x.Add(shp.data_r(n))
                                            y.Add(shp.data_theta(n))
                                        Else
                                            x.Add(shp.data_x(n))
                                            y.Add(shp.data_y(n))
                                        End If

                                        t.Add(CDbl(t.Count))
                                    Next

                                    If x.Count = 0 Then Continue For


                                    Dim xinterp As New clLinearInterpolation
                                    Dim res1 = xinterp.XYData(t.ToArray, x.ToArray, False, False)

                                    Dim yinterp As New clLinearInterpolation
                                    Dim res2 = yinterp.XYData(t.ToArray, y.ToArray, False, False)
                                    Dim xnew As New List(Of Double)
                                    Dim ynew As New List(Of Double)
                                    For n = 0 To maxpts - 1
                                        Dim a = CDbl(n) * (t.Count - 1) / (maxpts - 1)
                                        xnew.Add(xinterp.Eval(a))
                                        ynew.Add(yinterp.Eval(a))

                                    Next

                                    ' The two coordinate lists are replaced as a pair of length
                                    ' maxpts. The bezier lists are left as they were.
                                    If isPolar Then
                                        shp.data_r = xnew
                                        shp.data_theta = ynew
                                    Else
                                        shp.data_x = xnew
                                        shp.data_y = ynew
                                    End If
                                Next
                            End If
                        End If
                    End If
                Catch ex As Exception

                End Try



            End If


        End Sub
    End Class


    Public Class MultiVarGraph

        ''' <summary>
        ''' name to display in combo box etc
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property name As String = Nothing


        ''' <summary>
        ''' Used to identify this object. Looked for when refreshing data
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property tag As String = Nothing

        ''' <summary>
        ''' axes and lines are public fields, not properties. Newtonsoft serializes public fields by
        ''' default, so both are written, as [] when empty.
        ''' </summary>
        Public axes As New List(Of MultiVarGraphAxis)
        ''' <summary>
        ''' The line entries are kept apart from the axes, and nothing in this class checks that
        ''' they match.
        ''' </summary>
        Public lines As New List(Of MultiVarGraphLine)

    End Class

    ''' <summary>
    ''' label and type are always written. min, max, values and defaultFilter appear only when set.
    ''' </summary>
    Public Class MultiVarGraphAxis

        ''' <summary>
        ''' name to display for the axis
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property name As String = Nothing

        ''' <summary>
        ''' Used to identify this object. Looked for when refreshing data
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property tag As String = Nothing


        ''' <summary>
        ''' 'Axis label' that will be used for this data.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property label As String = ""


        ''' <summary>
        ''' The type of axis this will be drawn as. e.g. linear, categoric etc
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property type As String = "STR_63571"


        ''' <summary>
        ''' Set for linear or log axes only. The minimum value that the axis will contain
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property min As Double? = Nothing


        ''' <summary>
        ''' Set for linear or log axes only. The maximum value that the axis will contain
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property max As Double? = Nothing

        ''' <summary>
        ''' If set, the save names or labels are expected in the defined value, and the corresponding text will be tthe generated label
        ''' The value will be changed to the key to display a more sensible text
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property values As Dictionary(Of Double, String) = Nothing

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property defaultFilter As List(Of Double) = Nothing

    End Class

    ''' <summary>
    ''' name and tag are omitted when Nothing. values and colour are always written.
    ''' </summary>
    Public Class MultiVarGraphLine

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property name As String = Nothing

        ''' <summary>
        ''' Always written, as {} when empty.
        ''' </summary>
        Public Property values As New Dictionary(Of String, Double)

        ''' <summary>
        ''' Nothing excludes this from serialization. It is written, as null when unset.
        ''' </summary>
        Public Property colour As String 'not required in json required by API only.

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property tag As String = Nothing
    End Class

    ''' <summary>
    ''' The coordinates are all optional and omitted when unset, so a point carries only the system
    ''' it belongs to. The downsampling code reads r on a line's first point to choose between polar
    ''' and x/y, so a polar line's first point needs r set.
    ''' </summary>
    Public Class WRPoint
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property name As String = Nothing

        ''' <summary>
        ''' Information to display on hover
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property tag As String = Nothing


        ''' <summary>
        '''  X-axis value that the point should be placed on. Cartesian coords only
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property x As Double?


        ''' <summary>
        '''  Y-axis value that the point should be placed on. Cartesian coords only
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property y As Double?


        ''' <summary>
        ''' Radial Distance. Polar coords only
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property r As Double?


        ''' <summary>
        ''' Angular Distance. Polar coords only
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property theta As Double?


        ''' <summary>
        ''' Latitude. Chart coords only
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property lat As Double?


        ''' <summary>
        ''' Longitude. Chart coords only
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property lon As Double?


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property label As WRPointLabel


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property colour As String = Nothing


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property z_colour As Single? = Nothing

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property style As WRPointStyle = Nothing

    End Class

    ''' <summary>
    ''' labelPointIndex is a plain Integer, so it is always written despite its NullValueHandling.
    ''' Downsampling treats 0 as unset and moves the label to the middle. showLabelOnLine,
    ''' showLabelInLegend, interpolate, colour, pattern, linesize and data are always written.
    ''' </summary>
    Public Class WRLine
        ''' <summary>
        ''' name to display in combo box etc
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property name As String = Nothing

        ''' <summary>
        ''' Used to identify this object. Looked for when refreshing data
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property tag As String = Nothing

        ''' <summary>
        ''' Run label with line
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property label As WRPointLabel = Nothing

        ''' <summary>
        ''' Which point in the data will be labelled when displayed on a 2D chart, could use a length diminsion when we do a 3D chart
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property labelPointIndex As Integer = 0

        ''' <summary>
        ''' Whether to use polar coords. Does not consider wrapping
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property polarcoord As Boolean?


        ''' <summary>
        ''' Which yaxis the label should be displayed on. Only for displayed for xy graphs
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property yaxis As Integer? = Nothing


        ''' <summary>
        ''' Whether to show the label text next to the point on the line
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property showLabelOnLine As Boolean = False

        ''' <summary>
        ''' Whether to show the label text in the legend - for xy graphs only
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property showLabelInLegend As Boolean = False

        ''' <summary>
        ''' Whether to add linear interpolation (false) or bezier spline (true) between data points
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property interpolate As Boolean = False

        ''' <summary>
        ''' Colour of the line
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property colour As String = "STR_224299"


        ''' <summary>
        ''' Line Pattern
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property pattern As String = "STR_224277"

        ''' <summary>
        ''' Line size in pixels
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property linesize As Double = 2.0


        ''' <summary>
        ''' Points to be displayed on X-Y graphs
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property data As New List(Of WRPoint)


    End Class

    ''' <summary>
    ''' x, y, r, theta, lat and lon are Single here, so values copied from a Point or Label are
    ''' narrowed. text, isMeasured, align, xyAsPercentage and zIndex are always written.
    ''' </summary>
    Public Class PlotAnnotation

        'Doc in json format to save drop string. See Java Script UTIL file where same class appears
        ''' <summary>
        ''' name to display when talking about the annotation
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property name As String = Nothing

        ''' <summary>
        ''' Will have a specific code to identify deletion or run through a btn press
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property tag As String = Nothing


        ''' <summary>
        ''' Text to display
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property text As String = ""


        ''' <summary>
        ''' Font size in points
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property fontsize As Double?


        ''' <summary>
        ''' Colour for the background
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property bgcolour As String = Nothing


        ''' <summary>
        ''' When rendered with canvas the fill opacity can be adjusted
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property fillopacity As Single? = Nothing


        ''' <summary>
        ''' Border object - so isn't a 'Settings' single variable. Not sure if I should create a formatting Class? Or can I use a standard object/dictionary?
        ''' Maybe in future don't just assume border, but could allow label to be an XYLine and b a line, or a path and I can use Canvas with a path/line.
        ''' This is deffo not a use for as a 'setting'
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property border As LineStyle = Nothing


        ''' <summary>
        ''' Whether to use polar coords. Does not consider wrapping
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property polarcoord As Boolean?


        ''' <summary>
        ''' Which yaxis the point should be displayed on. Only for displayed for xy graphs
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property yaxis As Integer? = Nothing


        ''' <summary>
        '''  X-axis value that the point should be placed on. Cartesian coords only
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property x As Single?


        ''' <summary>
        '''  Y-axis value that the point should be placed on. Cartesian coords only
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property y As Single?


        ''' <summary>
        ''' Radial Distance. Polar coords only
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property r As Single?


        ''' <summary>
        ''' Angular Distance. Polar coords only
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property theta As Single?


        ''' <summary>
        ''' Annotation coordinates are Single, unlike the Double used by Label and Point, so only
        ''' about 7 significant digits are kept. A latitude near 50 degrees is held in steps of
        ''' about 3.8e-6 degrees, roughly 0.4 m.
        ''' </summary>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property lat As Single?


        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property lon As Single?


        ''' <summary>
        ''' Defines if X, Y or both are measured in the same units as the axis, else is measured as a fraction of the graph canvas
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property isMeasured As Boolean = True


        ''' <summary>
        ''' Defines if the label is placed to right of the point, top of the point, bottom of the point, etc
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property align As String = "STR_224314"

        ''' <summary>
        ''' Defines if X, Y should be draw as a % of the canvas size, else is in axis values. Only applies to X and Y
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property xyAsPercentage As Boolean = False

        ''' <summary>
        ''' Lets the user determined whether something should appear in front or behind something else
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property zIndex As Integer = 1000

        ''' <summary>
        ''' Serializes with Newtonsoft default settings, so the NullValueHandling attributes on each
        ''' property decide which fields appear.
        ''' </summary>
        Public Function toJson() As String
            Dim s As String = ""
            ' A serialization failure is swallowed and an empty result is returned instead, so
            ' callers cannot tell a failure apart from a successful call.
            Try
                s = Newtonsoft.Json.JsonConvert.SerializeObject(Me).ToString()
            Catch ex As Exception

            End Try
            Return s
        End Function

    End Class

    ''' <summary>
    ''' data is thinned in place by downsampling, so this list object itself shrinks, unlike
    ''' Line.data, which is replaced. label has no NullValueHandling and is written as null when
    ''' unset.
    ''' </summary>
    Public Class Series
        ''' <summary>
        ''' series name
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property name As String = Nothing

        ''' <summary>
        ''' Used to identify this object. Looked for when refreshing data
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property tag As String = Nothing


        ''' <summary>
        ''' label for all the data points
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property label As String


        ''' <summary>
        ''' Whether to use polar coords. Does not consider wrapping
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property polarcoord As Boolean?


        ''' <summary>
        ''' Which yaxis the data should be displayed on. Only for displayed for xy graphs
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property yaxis As Integer? = Nothing


        ''' <summary>
        ''' Whether the whole series will be one colour or whether each point will have its own colour
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>Colour that points are displayed when they do not have their own colour</remarks>
        Public Property allPointsSameColour As Boolean = True

        ''' <summary>
        ''' Colour: not required if Me.pointsSameColour = false
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property colour As String = Nothing

        ''' <summary>
        ''' Point shape
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property shape As String = "STR_224327"


        ''' <summary>
        ''' Points to be displayed on X-Y graphs
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property data As New List(Of WRPoint)


        ''' <summary>
        ''' Always written, with a default of 8.
        ''' </summary>
        Public Property pointsize As Single = 8


        ''' <summary>
        ''' whether to add an entry in the legend
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property showLabelInLegend As Boolean = True
    End Class

    ''' <summary>
    ''' A colour scheme as the reports write it: numeric stops in mapping, or labelled colours in
    ''' mapping_text (ColourSchemeFromList.ToJson/FromJson).
    ''' </summary>
    Public Class JsonColourScheme
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property name As String
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property variable As String
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property filename As String
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property enabled As Boolean?
        Public Property interpolate As Boolean = True
        Public Property mapping As New List(Of ColourScaleMapping)
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property mapping_text As List(Of ColourScaleMappingText) = Nothing
    End Class

    Public Class ColourScaleMapping
        Public Property value As Double
        Public Property colour As String
    End Class

    Public Class ColourScaleMappingText
        Public Property label As String
        Public Property colour As String
    End Class

#End Region

End Class
