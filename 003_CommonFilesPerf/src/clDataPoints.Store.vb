Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
' clDataPoints is made of pieces that each gave its one point store, its variables and its error
' handler a name of their own. These properties give every piece's names to the store, dictionaries
' and handler that clDataPoints.vb declares, and fb the member names the pieces use for its fields,
' so all pieces read and write the same points.
Partial Public Class clDataPoints
    Private Property bvu As fb()
        Get
            Return arrPoints
        End Get
        Set(value As fb())
            arrPoints = value
        End Set
    End Property
    Private Property _data As fb()
        Get
            Return arrPoints
        End Get
        Set(value As fb())
            arrPoints = value
        End Set
    End Property
    Private Property _dtPt As fb()
        Get
            Return arrPoints
        End Get
        Set(value As fb())
            arrPoints = value
        End Set
    End Property
    Private Property _DataPoints As fb()
        Get
            Return arrPoints
        End Get
        Set(value As fb())
            arrPoints = value
        End Set
    End Property
    Private Property prPointXY As fb()
        Get
            Return arrPoints
        End Get
        Set(value As fb())
            arrPoints = value
        End Set
    End Property
    Private Property bvq As Dictionary(Of String, clPerfVariable)
        Get
            Return dcPerfVars
        End Get
        Set(value As Dictionary(Of String, clPerfVariable))
            dcPerfVars = value
        End Set
    End Property
    Private Property _dicPerfVar As Dictionary(Of String, clPerfVariable)
        Get
            Return dcPerfVars
        End Get
        Set(value As Dictionary(Of String, clPerfVariable))
            dcPerfVars = value
        End Set
    End Property
    Private Property _dcPerfVariables As Dictionary(Of String, clPerfVariable)
        Get
            Return dcPerfVars
        End Get
        Set(value As Dictionary(Of String, clPerfVariable))
            dcPerfVars = value
        End Set
    End Property
    Private Property m_dictPerfVariables As Dictionary(Of String, clPerfVariable)
        Get
            Return dcPerfVars
        End Get
        Set(value As Dictionary(Of String, clPerfVariable))
            dcPerfVars = value
        End Set
    End Property
    Private Property dcCalculatedPerfVariables As Dictionary(Of String, clPerfVariable)
        Get
            Return dcPerfVars
        End Get
        Set(value As Dictionary(Of String, clPerfVariable))
            dcPerfVars = value
        End Set
    End Property
    Private Property dcPerfVariables As Dictionary(Of String, clPerfVariable)
        Get
            Return dcPerfVars
        End Get
        Set(value As Dictionary(Of String, clPerfVariable))
            dcPerfVars = value
        End Set
    End Property
    Private Property _perfVariables As Dictionary(Of String, clPerfVariable)
        Get
            Return dcPerfVars
        End Get
        Set(value As Dictionary(Of String, clPerfVariable))
            dcPerfVars = value
        End Set
    End Property
    Private Property bvw As clErrorHandling
        Get
            Return eh
        End Get
        Set(value As clErrorHandling)
            eh = value
        End Set
    End Property
    Private Property ErrHandler As clErrorHandling
        Get
            Return eh
        End Get
        Set(value As clErrorHandling)
            eh = value
        End Set
    End Property
    Private Property m_ErrorHandling As clErrorHandling
        Get
            Return eh
        End Get
        Set(value As clErrorHandling)
            eh = value
        End Set
    End Property
    Private Property errorHandler As clErrorHandling
        Get
            Return eh
        End Get
        Set(value As clErrorHandling)
            eh = value
        End Set
    End Property
    Private Property _dicPerfVarPos As Dictionary(Of String, Integer)
        Get
            Return dcVarNameToIndex
        End Get
        Set(value As Dictionary(Of String, Integer))
            dcVarNameToIndex = value
        End Set
    End Property
    Private Property _dicTextStr As Dictionary(Of String, Integer)
        Get
            Return dcTextValueToIndex
        End Get
        Set(value As Dictionary(Of String, Integer))
            dcTextValueToIndex = value
        End Set
    End Property
    Private Property _dicTextValues As Dictionary(Of Integer, String)
        Get
            Return dcTextIndexToValue
        End Get
        Set(value As Dictionary(Of Integer, String))
            dcTextIndexToValue = value
        End Set
    End Property
    Private Property _intNumTextValues As Integer
        Get
            Return maxTextIndex
        End Get
        Set(value As Integer)
            maxTextIndex = value
        End Set
    End Property
    Private Property _dicSailsUpdc As Dictionary(Of Integer, clSailsUp)
        Get
            Return dcSailsUp
        End Get
        Set(value As Dictionary(Of Integer, clSailsUp))
            dcSailsUp = value
        End Set
    End Property

    Partial Private Class fb
        Public idBoatDay As Integer = -1
        Public Rotation As Double = Double.NaN
        Public SailsUpId As Integer = -1
        Public Property dws As Date
            Get
                Return Utc
            End Get
            Set(value As Date)
                Utc = value
            End Set
        End Property
        Public Property DateTime As Date
            Get
                Return Utc
            End Get
            Set(value As Date)
                Utc = value
            End Set
        End Property
        Public Property dwsCenteredAV As Date
            Get
                Return Utc
            End Get
            Set(value As Date)
                Utc = value
            End Set
        End Property
        Public Property dwr As Integer
            Get
                Return PointNumber
            End Get
            Set(value As Integer)
                PointNumber = value
            End Set
        End Property
        Public Property DataPointIndx As Integer
            Get
                Return PointNumber
            End Get
            Set(value As Integer)
                PointNumber = value
            End Set
        End Property
        Public Property dwt As Integer
            Get
                Return idBoatDay
            End Get
            Set(value As Integer)
                idBoatDay = value
            End Set
        End Property
        Public Property dxd As JalneRel.LatLong.PointLatLon
            Get
                Return LatLon
            End Get
            Set(value As JalneRel.LatLong.PointLatLon)
                LatLon = value
            End Set
        End Property
        Public Property eau As Double
            Get
                Return Lat
            End Get
            Set(value As Double)
                Lat = value
            End Set
        End Property
        Public Property GPS_N As Double
            Get
                Return Lat
            End Get
            Set(value As Double)
                Lat = value
            End Set
        End Property
        Public Property eav As Double
            Get
                Return Lon
            End Get
            Set(value As Double)
                Lon = value
            End Set
        End Property
        Public Property GPS_E As Double
            Get
                Return Lon
            End Get
            Set(value As Double)
                Lon = value
            End Set
        End Property
        Public Property dxb As DatapointTypeEnum
            Get
                Return PhaseType
            End Get
            Set(value As DatapointTypeEnum)
                PhaseType = value
            End Set
        End Property
        Public Property DatapointType As DatapointTypeEnum
            Get
                Return PhaseType
            End Get
            Set(value As DatapointTypeEnum)
                PhaseType = value
            End Set
        End Property
        Public Property ParentPhase As structPhaseStartTimeAndDurationSec
            Get
                Return PhaseStartTimeAndDuration
            End Get
            Set(value As structPhaseStartTimeAndDurationSec)
                PhaseStartTimeAndDuration = value
            End Set
        End Property
        Public Property ParentPhaseId As Integer
            Get
                Return PhaseId
            End Get
            Set(value As Integer)
                PhaseId = value
            End Set
        End Property
        Public Property PhaseNum As Integer
            Get
                Return PhaseNbr
            End Get
            Set(value As Integer)
                PhaseNbr = value
            End Set
        End Property
        Public Property RaceNum As Integer
            Get
                Return RaceNbr
            End Get
            Set(value As Integer)
                RaceNbr = value
            End Set
        End Property
        Public Property RaceLegNum As Integer
            Get
                Return LegNum
            End Get
            Set(value As Integer)
                LegNum = value
            End Set
        End Property
        Public Property Tag As String
            Get
                Return PhaseTag
            End Get
            Set(value As String)
                PhaseTag = value
            End Set
        End Property

        ''' <summary>
        ''' A copy of the point with its own values.
        ''' </summary>
        Public Function ebv() As fb
            Dim c As fb = DirectCast(Me.MemberwiseClone, fb)
            If Not IsNothing(_data) Then c._data = DirectCast(_data.Clone, Double())
            Return c
        End Function

        Public Function Copy() As fb
            Return ebv()
        End Function

        ''' <summary>
        ''' Grows the values so that index iVar exists; new values are NaN.
        ''' </summary>
        Public Sub dxl(ByVal iVar As Integer)
            Dim n As Integer = 0
            If Not IsNothing(_data) Then n = _data.Length
            If iVar < n Then Exit Sub
            ReDim Preserve _data(iVar)
            For k = n To iVar
                _data(k) = Double.NaN
            Next
        End Sub

        ''' <summary>
        ''' Drops the values.
        ''' </summary>
        Public Sub Reset()
            _data = Nothing
        End Sub
    End Class
End Class
