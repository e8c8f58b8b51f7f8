' Holds the JSON form of a comment, which can have text, attached media files, an optional date
' and an event option. Every property is left out of Json.NET output while it is Nothing, so a
' comment with nothing set serializes to an empty object.
Namespace JalvaNex

    Public Class Comment

        <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property comment As String = Nothing

        <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property mediaFiles As List(Of MediaFile) = Nothing

        <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property [date] As DateTime? = Nothing


        <Newtonsoft.Json.JsonPropertyAttribute(NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property eventOption As String = Nothing

    End Class

End Namespace
