''' <summary>
''' Holds time-stamped rows, each with a numeric array, per-column text, a time, a group and a
''' range. The constructor gives each distinct non-Text column caption a dense integer position.
''' Numeric reads and writes go through that caption-to-position map, while text goes straight to
''' each row's dictionary by column key. Time lookups compare whole-millisecond offsets from a start
''' time taken lazily from the first record. Every accessor returns NaN, an empty string or False,
''' or does nothing, when records is Nothing or the row is out of range.
''' </summary>
Public Class SampleBuffer

    Public Sub New(ByVal columnSeries As Dictionary(Of String, DataSeries2))
        Me.columns = columnSeries
        Me.columnNames = New Dictionary(Of Integer, String)
        Me.columnIndexes = New Dictionary(Of String, Integer)
        Me.lastColumnIndex = -1

        ' Positions are assigned 0, 1, 2… in dictionary enumeration order, skipping Text columns
        ' and repeated captions. For example, columns A (Number), B (Text) and C (Number) give A=0
        ' and C=1, leaving lastColumnIndex at 1.
        If Me.columns.Count > 0 Then
            For Each ColumnElem As DataSeries2 In Me.columns.Values
                If Not ColumnElem.Format = ValueFormats.DisplayMode.Text Then
                    If Not Me.columnIndexes.ContainsKey(ColumnElem.Caption) Then
                        If Not Me.columnNames.ContainsValue(ColumnElem.Caption) Then
                            Me.lastColumnIndex += 1
                            Me.columnNames.Add(Me.lastColumnIndex, ColumnElem.Caption)
                            Me.columnIndexes.Add(ColumnElem.Caption, Me.lastColumnIndex)
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    Private columns As New Dictionary(Of String, DataSeries2)
    Private columnNames As New Dictionary(Of Integer, String)
    Private columnIndexes As New Dictionary(Of String, Integer)
    Private lastColumnIndex As Integer = -1


    Public Sequence As Long = 0
    Public Tag As String = ""
    ''' <summary>
    ''' Keys are whole-millisecond offsets of a time from startTime; HasTime and HasTimeInRange only
    ''' test key presence.
    ''' </summary>
    Private timeIndex As New Dictionary(Of Long, Integer)
    ''' <summary>
    ''' MinValue means not yet set; HasTime and HasTimeInRange fill it from RecordTime(0) on first
    ''' use.
    ''' </summary>
    Private startTime As DateTime = DateTime.MinValue
    Public Generation As Integer = 0

    Public ReadOnly Property HasRecords As Boolean
        Get
            If Not IsNothing(Me.records) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property HasTimeInRange(ByVal dMin As Date, ByVal dMax As Date) As Boolean
        Get
            If IsNothing(Me.records) Then Return False
            If dMin > dMax Then
                Dim dTemp As Date = dMin
                dMin = dMax
                dMax = dTemp
            End If
            ' If row 0 is invalid, RecordTime returns MinValue, so startTime stays unset and the
            ' next call tries again.
            If Me.startTime = DateTime.MinValue Then
                Me.startTime = Me.RecordTime(0)
            End If

            Dim iInterval As Integer = CInt((dMax - dMin).TotalMilliseconds)
            ' Probes dMin, dMin+100 ms and so on up to dMax, matching only offsets that fall
            ' exactly on a step. For example, a 250 ms span probes 0, 100 and 200 ms past dMin, so
            ' an entry 250 ms past dMin is not found.
            For iTime As Integer = 0 To iInterval Step 100
                If Me.timeIndex.ContainsKey(CLng((dMin.AddMilliseconds(iTime) - Me.startTime).TotalMilliseconds)) Then Return True
            Next
            Return False
        End Get
    End Property

    Public ReadOnly Property RecordTotal As Integer
        Get
            If IsNothing(Me.records) Then
                Return 0
            Else
                Return Me.records.Length
            End If
        End Get
    End Property


    Public Function HasTime(ByVal dTime As DateTime) As Boolean
        If IsNothing(Me.records) OrElse IsNothing(Me.records(0)) Then Return False
        If Me.startTime = DateTime.MinValue Then
            Me.startTime = Me.RecordTime(0)
        End If
        ' The elapsed time is rounded to a whole millisecond by CLng and must equal a stored key
        ' exactly.
        Return Me.timeIndex.ContainsKey(CLng((dTime - Me.startTime).TotalMilliseconds))
    End Function

    Public ReadOnly Property IsValidRow(ByVal iRow As Integer) As Boolean
        Get
            ' Every row is reported invalid when the first slot of records is Nothing, whatever
            ' iRow is.
            If IsNothing(Me.records) OrElse IsNothing(Me.records(0)) Then Return False
            If iRow < 0 Then Return False
            If iRow >= Me.records.Length Then Return False
            Return True
        End Get
    End Property

    Public ReadOnly Property RecordTime(ByVal iRow As Integer) As DateTime
        Get
            If Not Me.IsValidRow(iRow) Then Return DateTime.MinValue
            Return Me.records(iRow).Time
        End Get
    End Property

    Public Function GetRecordRange(ByVal iRow As Integer) As VectorOps.Vector2
        ' A (NaN, NaN) pair marks an invalid row; it is also every Record's default Range.
        If Not Me.IsValidRow(iRow) Then Return New VectorOps.Vector2(Double.NaN, Double.NaN)
        Return Me.records(iRow).Range
    End Function

    Public Sub SetRecordRange(ByVal iRow As Integer, ByVal coords As VectorOps.Vector2)
        If Not Me.IsValidRow(iRow) Then Return
        Me.records(iRow).Range = coords
    End Sub


    Public Function IsMissingValue(ByVal iRow As Integer, ByVal sColKey As String) As Boolean
        ' An unknown caption counts as missing. A position beyond the row's array makes Record
        ' return NaN, so it also counts as missing.
        If Not Me.columnIndexes.ContainsKey(sColKey) Then Return True
        Return Double.IsNaN(Me.records(iRow)(Me.columnIndexes(sColKey)))
    End Function

    Public Function GetColumnValue(ByVal iRow As Integer, ByVal sColKey As String) As Double
        ' The key must be both a column key and an indexed caption, so numeric access works only
        ' for columns whose dictionary key equals their caption.
        If Not Me.columns.ContainsKey(sColKey) Then Return Double.NaN
        If Not Me.columnIndexes.ContainsKey(sColKey) Then Return Double.NaN
        If Not Me.IsValidRow(iRow) Then Return Double.NaN
        Return Me.records(iRow)(Me.columnIndexes(sColKey))
    End Function

    Public Sub SetColumnValue(ByVal iRow As Integer, ByVal sColKey As String, ByVal value As Double)
        ' An invalid row or an unknown key makes the write do nothing, with no error.
        If Not Me.IsValidRow(iRow) Then Return
        If Me.columns.ContainsKey(sColKey) Then
            If Me.columnIndexes.ContainsKey(sColKey) Then
                If Not IsNothing(value) AndAlso IsNumeric(value) Then
                    Me.records(iRow)(Me.columnIndexes(sColKey)) = CDbl(value)
                Else
                    Me.records(iRow)(Me.columnIndexes(sColKey)) = Double.NaN
                End If
            End If
        End If
    End Sub


    Public Property ColumnText(ByVal iRow As Integer, ByVal sColKey As String) As String
        Get
            ' Text is keyed by column key, not by numeric position, so Text-format columns without
            ' a position are still reachable here.
            If Not Me.columns.ContainsKey(sColKey) Then Return ""
            If Not Me.IsValidRow(iRow) Then Return ""
            Return Me.records(iRow)(sColKey)
        End Get
        Set(ByVal value As String)
            If Not Me.IsValidRow(iRow) Then Return
            If Me.columns.ContainsKey(sColKey) Then
                Me.records(iRow)(sColKey) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The array index is the row number that every row-based accessor takes.
    ''' </summary>
    Private records() As Record
    Private rowBuffer() As Double = Nothing

    ''' <summary>
    ''' One row: a fixed-length numeric array reached by integer position, plus a text map that
    ''' grows on write.
    ''' </summary>
    Private Class Record
        ''' <summary>
        ''' A limit of zero or less leaves values as Nothing, so numeric gets return NaN and sets
        ''' are ignored. _dblArr must not be longer than the limit; when it is shorter, the trailing
        ''' slots stay 0.
        ''' </summary>
        Public Sub New(ByVal _iArrayLimit As Integer, ByVal _dblArr() As Double)
            If _iArrayLimit > 0 Then
                ReDim Me.values(_iArrayLimit - 1)
                Array.Copy(_dblArr, Me.values, _dblArr.Length)
            End If
        End Sub

        Default Public Property Item(ByVal i As Integer) As Double
            Get
                ' Out-of-range positions read as NaN rather than throwing.
                If IsNothing(Me.values) OrElse i < 0 OrElse i > UBound(Me.values) Then
                    Return Double.NaN
                End If
                Return Me.values(i)
            End Get
            Set(ByVal value As Double)
                If IsNothing(Me.values) Then Return
                If i < 0 Then Return
                If i > UBound(Me.values) Then Return
                Me.values(i) = value
            End Set
        End Property
        Private values() As Double

        Default Public Property Item(ByVal sColKey As String) As String
            Get
                If Not Me.texts.ContainsKey(sColKey) Then Return ""
                Return Me.texts(sColKey)
            End Get
            Set(ByVal value As String)
                ' Writing to an unknown key adds it, while reading one returns "", so a read never
                ' creates an entry.
                If Me.texts.ContainsKey(sColKey) Then
                    Me.texts(sColKey) = value
                Else
                    Me.texts.Add(sColKey, value)
                End If
            End Set
        End Property
        Private texts As New Dictionary(Of String, String)

        Public Index As Integer = -1
        Public Time As DateTime = DateTime.MinValue
        Public Group As Integer = -1

        Public Label As String = ""

        Public Range As VectorOps.Vector2 = New VectorOps.Vector2(Double.NaN, Double.NaN)

    End Class

End Class
