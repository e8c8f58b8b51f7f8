' Defines JSON data objects for logged events and for graph presets. An Event carries an optional
' Comment, whose media files the Has methods scan, along with race fields and a list of SailsUp
' entries. The GraphPreset classes nest axis ranges and trend-line styles. Nearly every property
' is Nullable or a reference that starts as Nothing and is marked for Json.NET to omit while
' Nothing, so the output holds only the fields that were set. The Event helpers only read state
' and never change it.
Namespace JalvaNex
    ''' <summary>
    ''' One entry in an event's sailsUp list. The sail property has no null-handling attribute, so
    ''' it is written as null when unset, while id and reefs are dropped when Nothing.
    ''' </summary>
    Public Class SailsUp
        Public Property sail As String = Nothing

        <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property id As String = Nothing

        ''' <summary>
        ''' Nullable, so an unset reef count is left out of the JSON instead of being written as 0.
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property reefs As Integer? = Nothing
    End Class

    Public Class [Event]

        <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property id As String = Nothing

        ''' <summary>
        ''' This property is not nullable and has no null-handling attribute, so it is always
        ''' serialized; a new Event starts as Unspecified until it is set.
        ''' </summary>
        Public Property typeOfEvent As EventTypeEnum = EventTypeEnum.Unspecified

        <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property comment As Comment = Nothing

        <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property dateTimeUtc As DateTime? = Nothing

        <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property eventOption As String = Nothing

        <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property interval As Integer? = Nothing

        <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property raceType As String = Nothing

        ''' <summary>
        ''' These Nullable properties have no initializer but still start as Nothing, so they are
        ''' omitted from the output like the others until a value is assigned.
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property isStop As Boolean?

        <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property isStart As Boolean?

        <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property raceNumber As Integer?

        <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property mark As Integer?

        <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property marks As Integer?

        ''' <summary>
        ''' The name is bracketed because Property is a Visual Basic keyword; the JSON name is still
        ''' property.
        ''' </summary>
        <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property [property] As CustomProperty = Nothing

        <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property sailsUp As List(Of SailsUp) = Nothing

        ''' <summary>
        ''' Returns True only for the three race event types listed, and every other value,
        ''' including Unspecified, gives False. Because Or does not short-circuit, all three
        ''' comparisons are evaluated each time.
        ''' </summary>
        Public Function IsRaceEvent() As Boolean
            If Me.typeOfEvent = EventTypeEnum.RaceStarted Or typeOfEvent = EventTypeEnum.RaceFininshed Or typeOfEvent = EventTypeEnum.MarkRounding Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Returns True on the first media file whose type is image/jpeg and whose data is
        ''' non-empty; the type is lowercased before comparing, so the match ignores case. For
        ''' example, a list with "IMAGE/JPEG" and empty data followed by "image/jpeg" with data
        ''' skips the first entry and returns True on the second. A missing comment, a missing or
        ''' empty list, or only unloaded images all give False, and other image types such as
        ''' image/png are never counted.
        ''' </summary>
        Public Function HasPhotos() As Boolean
            ' This is checked first so that reading mediaFiles below never touches a null comment.
            If IsNothing(Me.comment) Then
                Return False
            ElseIf IsNothing(Me.comment.mediaFiles) OrElse Me.comment.mediaFiles.Count = 0 Then
                Return False
            Else
                For Each mf As MediaFile In comment.mediaFiles
                    ' Entries with no type are skipped before ToLower is called, since calling it
                    ' on Nothing would throw.
                    If String.IsNullOrEmpty(mf.type) Then
                        Continue For
                    ElseIf mf.type.ToLower = "image/jpeg" Then
                        If String.IsNullOrEmpty(mf.data) Then Continue For 'This is an image but the data is not yet loaded
                        Return True 'This is an image and has data
                    End If
                Next
                Return False
            End If
        End Function

        ''' <summary>
        ''' Uses the same scan as HasPhotos but matches only video/mp4. An mp4 entry without data is
        ''' passed over, so a list holding only unloaded videos gives False.
        ''' </summary>
        Public Function HasVideos() As Boolean
            If IsNothing(Me.comment) Then
                Return False
            ElseIf IsNothing(Me.comment.mediaFiles) OrElse Me.comment.mediaFiles.Count = 0 Then
                Return False
            Else
                For Each mf As MediaFile In comment.mediaFiles
                    If String.IsNullOrEmpty(mf.type) Then
                        Continue For
                    ElseIf mf.type.ToLower = "video/mp4" Then
                        If String.IsNullOrEmpty(mf.data) Then Continue For 'This is a video but the data is not yet loaded
                        Return True 'This is a video and has data
                    End If
                Next
                Return False
            End If
        End Function

        ''' <summary>
        ''' Uses the same scan as HasPhotos but matches only audio/x-wav. Other audio types such as
        ''' audio/mpeg do not count, and wav entries with empty data are passed over.
        ''' </summary>
        Public Function HasAudios() As Boolean
            If IsNothing(Me.comment) Then
                Return False
            ElseIf IsNothing(Me.comment.mediaFiles) OrElse Me.comment.mediaFiles.Count = 0 Then
                Return False
            Else
                For Each mf As MediaFile In comment.mediaFiles
                    If String.IsNullOrEmpty(mf.type) Then
                        Continue For
                    ElseIf mf.type.ToLower = "audio/x-wav" Then
                        If String.IsNullOrEmpty(mf.data) Then Continue For 'This is an audio file but the data is not yet loaded
                        Return True 'This is an audio file and has data
                    End If
                Next
                Return False
            End If
        End Function
    End Class

End Namespace


''' <summary>
''' Axis range settings for a graph preset, where each axis has a locked flag paired with its min
''' and max. Any of the six values can be absent, and an absent value is left out of the JSON.
''' </summary>
Public Class GraphPreset_XYAxes

    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property xrange_locked As Boolean? = Nothing

    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property xrange_min As Double? = Nothing

    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property xrange_max As Double? = Nothing

    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property yrange_locked As Boolean? = Nothing

    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property yrange_min As Double? = Nothing

    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property yrange_max As Double? = Nothing

End Class

''' <summary>
''' Groups trend-line settings by the key they are split on. The byothervar property is a list, so
''' several extra variables can each carry their own trend line, while every other slot holds at
''' most one.
''' </summary>
Public Class GraphPreset_TrendLines

    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property allpoints As GraphPreset_TrendLine = Nothing

    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property bytack As GraphPreset_TrendLine = Nothing

    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property bysail As GraphPreset_TrendLine = Nothing

    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property byraceleg As GraphPreset_TrendLine = Nothing

    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property bydate As GraphPreset_TrendLine = Nothing

    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property byboat As GraphPreset_TrendLine = Nothing

    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property byothervar As List(Of GraphPreset_TrendLine) = Nothing

    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property vmgLoMode As GraphPreset_TrendLine = Nothing

    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property vmgHiMode As GraphPreset_TrendLine = Nothing

    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property vmgOptimum As GraphPreset_TrendLine = Nothing

End Class

''' <summary>
''' Style and curve-fit settings for one trend line. The colour, linestyle, curvefitmethod and
''' vmgmode values are plain strings that this class does not check, so any text passes through
''' serialization unchanged.
''' </summary>
Public Class GraphPreset_TrendLine

    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property label As String = Nothing

    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property linewidth As Single? = Nothing

    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property colour As String = Nothing

    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property linestyle As String = Nothing

    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property trendbyvar As String = Nothing

    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property curvefitmethod As String = Nothing

    ''' <summary>
    ''' Nullable, so an unset fit order is left out of the JSON instead of being written as 0.
    ''' </summary>
    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property curvefitorder As Integer? = Nothing

    <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property vmgmode As String = Nothing

End Class
