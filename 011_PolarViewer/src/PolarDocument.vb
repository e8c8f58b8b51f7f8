Imports CommonFilesUtil.JalneRel
Imports NationalInstruments.UI.WindowsForms

''' <summary>
''' What one polar tab holds: its polar, the polars overlaid on it, the undo and redo history of
''' its polar, and the two graphs that show it.
''' </summary>
Friend Class PolarDocument
    Public Polar As clPolar = Nothing
    Public Overlays As New List(Of clPolar)
    Public UndoPolars As New Stack(Of clPolar)
    Public RedoPolars As New Stack(Of clPolar)
    Public grPolar As ScatterGraph = Nothing
    Public grCurves As ScatterGraph = Nothing
    Public lblLegend As Label = Nothing

    ''' <summary>
    ''' The polar shown before is kept for Undo; a new change clears what Redo could restore.
    ''' </summary>
    Public Sub SetPolar(NewPolar As clPolar)
        If Not IsNothing(Polar) Then UndoPolars.Push(Polar)
        RedoPolars.Clear()
        Polar = NewPolar
    End Sub

    Public Function Undo() As Boolean
        If UndoPolars.Count = 0 Then Return False
        RedoPolars.Push(Polar)
        Polar = UndoPolars.Pop()
        Return True
    End Function

    Public Function Redo() As Boolean
        If RedoPolars.Count = 0 Then Return False
        UndoPolars.Push(Polar)
        Polar = RedoPolars.Pop()
        Return True
    End Function
End Class
