' Data classes that Newtonsoft.Json reads and writes to describe sailing sessions, boats, sails,
' configurable properties and media files. Session holds lists of Event, Sail and CustomProperty,
' and its Has methods scan the event list, handing each per-event test to Event. Boat nests the
' same Sail and CustomProperty types. Members marked NullValueHandling.Ignore are left out of
' written JSON when null, and a JSON null for them is skipped on reading. Unmarked members follow
' the serializer's own null handling.
Imports Newtonsoft.Json

Namespace JalvaNex

    Public Class Session

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property events As List(Of [Event])

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property id As String

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property name As String

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property boat As String

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property startDate As Date?

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property endDate As Date?

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property location As String

        ''' <summary>
        ''' This has no Ignore attribute and is not nullable, so it is always written; when the JSON
        ''' lacks the field it keeps Unspecified.
        ''' </summary>
        Public Property typeOfSession As SessionTypeEnum = SessionTypeEnum.Unspecified

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property group As String

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property sails As List(Of Sail)

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property boatProperties As List(Of CustomProperty)

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property customProperties As List(Of CustomProperty)

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property raceType As String

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property status As String

        ''' <summary>
        ''' Returns True as soon as one event reports IsRaceEvent, so later events are not examined;
        ''' a null or empty list gives False without looping.
        ''' </summary>
        Public Function HasRaceEvents() As Boolean
            If IsNothing(events) OrElse events.Count = 0 Then Return False

            For Each tmpEvent In events
                If tmpEvent.IsRaceEvent Then
                    Return True
                End If

            Next
            Return False
        End Function

        ''' <summary>
        ''' Unlike the other scans, this one tests typeOfEvent directly against Testing instead of
        ''' asking an Event helper.
        ''' </summary>
        Public Function HasTestingPhases() As Boolean
            If IsNothing(events) OrElse events.Count = 0 Then Return False

            For Each tmpEvent In events
                If tmpEvent.typeOfEvent = EventTypeEnum.Testing Then
                    Return True
                End If

            Next
            Return False
        End Function

        ''' <summary>
        ''' The photo, video and audio scans share one pattern: each returns at the first matching
        ''' event and returns False for a null, empty or all-negative list.
        ''' </summary>
        Public Function HasPhotos() As Boolean
            If IsNothing(events) OrElse events.Count = 0 Then Return False

            For Each tmpEvent In events
                If tmpEvent.HasPhotos Then
                    Return True
                End If

            Next
            Return False
        End Function

        Public Function HasVideos() As Boolean
            If IsNothing(events) OrElse events.Count = 0 Then Return False

            For Each tmpEvent In events
                If tmpEvent.HasVideos Then
                    Return True
                End If

            Next
            Return False
        End Function

        Public Function HasAudios() As Boolean
            If IsNothing(events) OrElse events.Count = 0 Then Return False

            For Each tmpEvent In events
                If tmpEvent.HasAudios Then
                    Return True
                End If

            Next
            Return False
        End Function

    End Class

    Public Class Boat

        Public Property id As String

        Public Property name As String

        Public Property typeOfBoat As BoatTypeEnum

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property numberOfMasts As Integer?

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property length As Double?

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property displacement As Double?

        ''' <summary>
        ''' Because of Ignore, a JSON null here is skipped on reading, so the property keeps
        ''' Unsepcified rather than becoming Nothing; only code that assigns Nothing gets the field
        ''' left out on writing.
        ''' </summary>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property typeOfSailing As BoatSailingTypeEnum? = BoatSailingTypeEnum.Unsepcified

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property canPlane As Boolean?

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property canFoil As Boolean?

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property canAsymmetricalSails As Boolean?

        ''' <summary>
        ''' These are typed as Object, so they hold whatever the JSON carries: Newtonsoft.Json gives
        ''' a JToken for objects or arrays and a primitive value for scalars.
        ''' </summary>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property upwind As Object

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property downwind As Object

        ''' <summary>
        ''' These lists start out empty rather than Nothing. Since they lack Ignore, an untouched
        ''' Boat writes them as empty arrays.
        ''' </summary>
        Public Property sails As New List(Of Sail)

        Public Property boatProperties As New List(Of CustomProperty)

        Public Property customProperties As New List(Of CustomProperty)

        ''' <summary>
        ''' Unsepcified is grouped with the monohull types, so a boat with no stated type counts as
        ''' a monohull. Every other enum value gives False.
        ''' </summary>
        Public Function IsMonohull() As Boolean
            If typeOfBoat = BoatTypeEnum.Unsepcified OrElse
                typeOfBoat = BoatTypeEnum.Monohull OrElse
                typeOfBoat = BoatTypeEnum.ClassicBoat OrElse
                typeOfBoat = BoatTypeEnum.FastPlanningMonohull OrElse
                typeOfBoat = BoatTypeEnum.FoilingMonohull Then
                Return True
            Else
                Return False
            End If
        End Function

    End Class

    Public Class Sail

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property id As String

        ''' <summary>
        ''' A plain Boolean with no Ignore, so it is always written as true or false and defaults to
        ''' False when missing.
        ''' </summary>
        Public Property checked As Boolean

        Public Property name As String

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property reefs As Integer?

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property weight As Double?

        Public Property typeOfSail As SailTypeEnum = SailTypeEnum.Unspecified

    End Class

    Public Class CustomProperty

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property id As String

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property name As String

        ''' <summary>
        ''' Defaults to 1 when the JSON omits it. It is a plain Integer, so any number the JSON
        ''' carries is accepted unchecked.
        ''' </summary>
        Public Property typeOfProperty As Integer = 1

        ''' <summary>
        ''' The bound and increment fields are optional and independent; nothing in this class
        ''' checks them against each other or against valueCurrent.
        ''' </summary>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property minBound As Double?

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property maxBound As Double?

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property increment As Double?

        ''' <summary>
        ''' Default, current and choice values are all kept as strings whatever the property's type,
        ''' so readers must convert them.
        ''' </summary>
        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property valueDefault As String

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property valueCurrent As String

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property values As List(Of String)

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property comments As List(Of String)

        <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
        Public Property enabled As Boolean?

    End Class

    ''' <summary>
    ''' No member carries Ignore. If the JSON omits duration it stays 0, and the strings stay
    ''' Nothing.
    ''' </summary>
    Public Class MediaFile

        Public Property data As String

        Public Property type As String

        Public Property duration As Integer

        Public Property mimeType As String

    End Class

End Namespace
