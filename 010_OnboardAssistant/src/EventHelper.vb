''' <summary>
''' Texts of event attributes the photo event offers and reads back.
''' </summary>
Public NotInheritable Class EventHelper

    Public NotInheritable Class EventAttribute
        Public Const EventMainsail As String = "Mainsail"
        Public Const EventHeadsail As String = "Headsail"
        Public Const EventStaysail As String = "Staysail"
        Public Const EventSpinnaker As String = "Spinnaker"
        Public Const EventTechnicalEvent As String = "Technical"
        Public Const EventOtherEvent As String = "Other"
        Public Const EventSailVisionJA As String = "SailVision JA"
        Public Const EventSailVisionM As String = "SailVision M"
    End Class

End Class

''' <summary>
''' A call handed to a control's Invoke, to run on the UI thread.
''' </summary>
Public Delegate Sub RefreshCallback()
