''' <summary>
''' Holds a phase id, left at -1 until assigned, with named double values.
''' </summary>
Public Class PhaseIdWithData
  Public idPhase As Integer = -1
  Public data As New Dictionary(Of String,Double)
End Class
