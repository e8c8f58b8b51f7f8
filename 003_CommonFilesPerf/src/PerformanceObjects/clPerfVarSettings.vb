Option Strict On

Imports CommonFilesUtil.utilConstants

Namespace PerformanceObjects
    Partial Public Class clPerfVarSettings
        ''' <summary>
        ''' Date variable if date is represented as a single variable in the log, otherwise fields are defined in the clPerfLogDataSelection
        ''' </summary>
        ''' <remarks></remarks>
        Public pvDate As New clPerfVariable
        ''' <summary>
        ''' Time variable, same structure as date variable
        ''' </summary>
        ''' <remarks></remarks>
        Public pvTime As New clPerfVariable
        ''' <summary>
        ''' True if date and time are in the same field and more advanced detection must be done
        ''' </summary>
        ''' <remarks></remarks>
        Public bDateTimeInSameField As Boolean
        ''' <summary>
        ''' When date and time are in the same field, the actual format is store here, can support any other that .net framework
        ''' </summary>
        ''' <remarks></remarks>
        Public pvDateTime As New clPerfVariable
        ''' <summary>
        ''' True if the date time used the expedition format - dd.MMM.yy HH:mm:ss,ff - Handled as a special case
        ''' </summary>
        ''' <remarks></remarks>
        Public bDateTimeExpedition As Boolean
        ''' <summary>
        ''' True if the date time used the bravo format - dd/MMM/yyyy,HH:mm:ss,ff - Handled as a special case
        ''' </summary>
        ''' <remarks></remarks>
        Public bDateTimeBravo As Boolean
        ''' <summary>
        ''' Date format is mm/dd/yyyy
        ''' </summary>
        ''' <remarks></remarks>
        Public bAmericanDate As Boolean
        ''' <summary>
        ''' Field separator for this flight data file
        ''' </summary>
        ''' <remarks></remarks>
        Public FieldSeparator As String = gc(3493)
        ''' <summary>
        ''' If GPSPosition is in the same field, otherwise see below
        ''' </summary>
        ''' <remarks></remarks>
        Public pvGPSPos As New clPerfVariable
        ''' <summary>
        ''' Latitude and longitude are read from these two variables only when bGPSLatLonInSameField
        ''' is False; otherwise pvGPSPos is used.
        ''' </summary>
        Public pvGPSLat As New clPerfVariable
        Public pvGPSLon As New clPerfVariable
        ''' <summary>
        ''' If Latitude and Longitude are in the same field instead of separate ones
        ''' </summary>
        ''' <remarks></remarks>
        Public bGPSLatLonInSameField As Boolean
        ''' <summary>
        ''' GPS was detected in the logs
        ''' </summary>
        ''' <remarks></remarks>
        Public HasGPS As Boolean = True

        ''' <summary>
        ''' Can some variable count down to give the ground/threat countdown to this simulation object
        ''' </summary>
        ''' <remarks></remarks>
        Public HasCountdown As Boolean = False
        ''' <summary>
        ''' Used to check if the countdown cannot be determined automatically
        ''' </summary>
        ''' <remarks></remarks>
        Public CountdownLabelsInLog As String = ""
        ''' <summary>
        ''' Specific case where VarCountdown contains G: 00:34 (min:sec) / format MM:SS
        ''' </summary>
        ''' <remarks></remarks>
        Public CountdownFormatExp As Boolean = False
        ''' <summary>
        ''' Use the same structure as the export part
        ''' </summary>
        ''' <remarks></remarks>
        Public dcPerfVars As New Dictionary(Of String, clPerfVariable)
        ''' <summary>
        ''' Create a VMCQualitative flags
        ''' </summary>
        ''' <remarks></remarks>
        Public bCreateVarVMC As Boolean = False
        ''' <summary>
        ''' Create a dayTime/NightTime flags
        ''' </summary>
        ''' <remarks></remarks>
        Public bCreateVarDayNight As Boolean = False
        ''' <summary>
        ''' UTCOffset used for the day/night calculation
        ''' </summary>
        ''' <remarks></remarks>
        Public DayNightCalcVar_UTCOffset As Double = 0.0
        ''' <summary>
        ''' Number of data filter to copy or create new ones
        ''' </summary>
        ''' <remarks></remarks>
        Public DataFilter As clDataFilter() = Nothing
        ''' <summary>
        ''' Clone does not copy this list, so a cloned settings object starts with an empty list.
        ''' </summary>
        Public arrLabelsInLog As New List(Of String)


        ''' <summary>
        ''' Defaults assume combined date/time and combined GPS position fields, with no countdown,
        ''' VMC or day/night flags and no data filters.
        ''' </summary>
        Public Sub New()
            FieldSeparator = gc(3493)

            bDateTimeInSameField = True
            bAmericanDate = False
            pvDateTime.Name = gc(94369)
            pvDateTime.LabelInLog = ""
            pvDate.Name = gc(94351)
            pvTime.Name = gc(94360)
            bDateTimeExpedition = False
            bDateTimeBravo = False

            bGPSLatLonInSameField = True
            pvGPSPos.Name = gc(94386)
            pvGPSPos.LabelInLog = ""
            ' All three GPS variables start with the first entry of PerfConstants.GPS_FORMAT, so
            ' GPSFormatDDMM reads that entry until it is changed.
            pvGPSPos.GPSFormat = PerfConstants.GPS_FORMAT(0)
            pvGPSLat.Name = gc(94412)
            pvGPSLat.LabelInLog = ""
            pvGPSLat.GPSFormat = PerfConstants.GPS_FORMAT(0)
            pvGPSLon.Name = gc(94399)
            pvGPSLon.LabelInLog = ""
            pvGPSLon.GPSFormat = PerfConstants.GPS_FORMAT(0)
            HasGPS = True
        End Sub

        ''' <summary>
        ''' Builds a new settings object field by field, so any field added to this class must also
        ''' be added here.
        ''' </summary>
        Public Function Clone() As clPerfVarSettings
            Dim newVarSettings As New clPerfVarSettings

            newVarSettings.FieldSeparator = FieldSeparator

            ' Each variable goes through its Copy method rather than the clone being given this
            ' instance's reference.
            newVarSettings.pvDate = pvDate.Copy
            newVarSettings.pvTime = pvTime.Copy
            newVarSettings.pvDateTime = pvDateTime.Copy

            newVarSettings.bDateTimeInSameField = bDateTimeInSameField
            newVarSettings.bAmericanDate = bAmericanDate
            newVarSettings.bDateTimeExpedition = bDateTimeExpedition
            newVarSettings.bDateTimeBravo = bDateTimeBravo

            newVarSettings.pvGPSPos = pvGPSPos.Copy
            newVarSettings.pvGPSLat = pvGPSLat.Copy
            newVarSettings.pvGPSLon = pvGPSLon.Copy
            newVarSettings.bGPSLatLonInSameField = bGPSLatLonInSameField
            newVarSettings.HasGPS = HasGPS

            newVarSettings.HasCountdown = HasCountdown
            newVarSettings.CountdownLabelsInLog = CountdownLabelsInLog
            newVarSettings.CountdownFormatExp = CountdownFormatExp

            newVarSettings.bCreateVarVMC = bCreateVarVMC
            newVarSettings.bCreateVarDayNight = bCreateVarDayNight
            newVarSettings.DayNightCalcVar_UTCOffset = DayNightCalcVar_UTCOffset

            ' Keys in the copy are rebuilt from each variable's Name, not from the original keys.
            ' Two variables with the same Name make Add throw.
            If Me.dcPerfVars.Count > 0 Then
                For Each kp As clPerfVariable In Me.dcPerfVars.Values
                    newVarSettings.dcPerfVars.Add(kp.Name, kp.Copy)
                Next
            End If

            ' When DataFilter is Nothing the clone keeps the Nothing set by its constructor. Every
            ' element must be non-Nothing, or the Clone call on it fails.
            If Not IsNothing(DataFilter) Then
                ' ReDim takes the upper bound, so the length matches. For example, 3 filters give
                ' UBound 2 and indices 0 to 2.
                ReDim newVarSettings.DataFilter(UBound(DataFilter))
                For u As Integer = 0 To UBound(DataFilter)
                    newVarSettings.DataFilter(u) = Me.DataFilter(u).Clone()
                Next
            End If

            Return newVarSettings

        End Function

        ''' <summary>
        ''' With separate fields only the latitude format is checked, and longitude is taken to use
        ''' the same format. The result is False when the checked variable is Nothing. Contains is a
        ''' case-sensitive match.
        ''' </summary>
        Public ReadOnly Property GPSFormatDDMM As Boolean
            Get
                If (Me.bGPSLatLonInSameField) Then
                    If Not IsNothing(Me.pvGPSPos) Then
                        Return (Me.pvGPSPos.GPSFormat.Contains("NNMM.MMM"))
                    End If
                Else
                    If Not IsNothing(Me.pvGPSLat) Then
                        Return (Me.pvGPSLat.GPSFormat.Contains("NNMM.MMM"))
                    End If
                End If

                Return False
            End Get
        End Property

    End Class
End Namespace
