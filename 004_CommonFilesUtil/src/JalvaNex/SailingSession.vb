' Pairs a boat with a session; both stay Nothing until assigned.
Namespace JalvaNex

Public Class SailingSession

    Public Property boat As Boat
    Public Property session As Session

End Class

End Namespace
