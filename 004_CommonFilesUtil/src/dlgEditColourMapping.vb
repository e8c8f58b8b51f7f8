''' <summary>
''' The field colour dialog under the name the web report opens it by: Mapping sets the fields and
''' their colours (keeping the caption) and reads them back.
''' </summary>
Public Class dlgEditColourMapping
    Inherits dlgEditFieldColourMapping

    Public Property Mapping As Dictionary(Of String, Color)
        Get
            Return FieldColourMapping
        End Get
        Set(value As Dictionary(Of String, Color))
            Initialize(value, Me.Text)
        End Set
    End Property
End Class
