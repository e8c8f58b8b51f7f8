' Validation helpers for clData that check loaded session data and build readable reports:
' manual-entry events against the manual-entry variables in dcPerfVars, each phase's own check,
' and the sail setup at each tack or jibe. Each check concatenates its findings into one string,
' and an empty string means there is nothing to report. The last member forwards to a fuller
' ComputeSailingStats overload.
Imports CommonFilesPerf.PerformanceObjects.DBtables
Imports CommonFilesPerf.PerformanceObjects.globals
Imports CommonFilesPerf.PerformanceObjects.DBsite
Imports CommonFilesPerf.PerformanceObjects.MySQL
Imports MySqlConnector
Imports System.Runtime.InteropServices
Imports CommonFilesUtil
Imports AccuracyCounter = CommonFilesPerf.PerformanceObjects.clData.AccuracyCounter
Imports CommonFilesPerf.PerformanceObjects.clTargetComboList.clTargetBase
Imports CommonFilesPerf.PerformanceObjects

Namespace PerformanceObjects
Partial Public Class clData

#Region "Class Public Variables"

#End Region


#Region "Class Procedures"

    ''' <summary>
    ''' Returns fixed messages when there are no events or no manual-entry event at all. Otherwise
    ''' it lists every manual-entry variable left unset on every manual-entry event, so an empty
    ''' result means all are filled in.
    ''' </summary>
    Public Function CheckManualEntryEvents() As String
        Dim s As String

        s = ""

        ' Check that all Manual Entry variables have been filled in
        If IsNothing(Events.Ev) OrElse Events.Ev.Length = 0 Then
            Return strNoEvents
        End If
        Dim bHasManualEntry As Boolean = False
        ' This first pass only detects whether any manual-entry event exists, so it stops at the
        ' first one found.
        For k = 0 To UBound(Events.Ev)
            Select Case (Events.Ev(k).EventType)
                Case EventTypeEnum.ManualEntry
                    bHasManualEntry = True
                    Exit For
                Case Else
            End Select
        Next
        If Not bHasManualEntry Then
            Return strNoManualEntry
        End If

        ' Keyed by variable name. Hashtable.Add throws if two manual-entry variables share a name.
        Dim dcManualEntry As New Hashtable
        For Each v As clPerfVariable In dcPerfVars.Values
            If v.IsManualEntry Then
                dcManualEntry.Add(v.Name, v)
            End If
        Next

        Dim o As clEvent
        For i = 0 To UBound(Events.Ev)
            o = Events.Ev(i)
            If o.EventType = EventTypeEnum.ManualEntry Then
                For Each m As String In dcManualEntry.Keys
                    ' Writes one line per missing variable per event, so an event missing three
                    ' variables adds three lines.
                    If Not o.ManualEntryVars.HasVariable(m) OrElse IsNothing(o.ManualEntryVars(m)) Then
                        ' Note that "Not HasVariable" is new, I'm not sure it should be there.
                        s = s & strManualEntry1 & o.DateTimeStr & strManualEntry2 & o.Name & strManualEntry3 & m & vbCrLf
                    End If
                Next
            End If
        Next
        Return s
    End Function

    ''' <summary>
    ''' Runs each phase's CheckPhase with that phase's own Duration, then gathers its error and
    ''' warning text, each prefixed with the phase name. Nothing or an empty array returns an empty
    ''' string.
    ''' </summary>
    Public Function CheckPhases(inputPh() As clPhase, SailInventory As clSailList, DataPoints_in As clDataPoints, Events_in As clEvents, BoatDay_in As clBoatDay) As String
        Dim ErrorMessages As String = ""
        Try
            ErrorMessages = ""
            If IsNothing(inputPh) OrElse inputPh.Length = 0 Then Return ""
            For i = 0 To UBound(inputPh)
                inputPh(i).CheckPhase(SailInventory, DataPoints_in, Events_in, BoatDay_in, True, inputPh(i).Duration)

                If inputPh(i).ErrorMessage <> "" Or inputPh(i).WarningMessage <> "" Then
                    ErrorMessages = ErrorMessages & IIf(ErrorMessages <> "", vbCrLf, "") ' In case existing errors didn't end in a line feed
                    ' For the same phase, the error line always comes before the warning line.
                    ErrorMessages = ErrorMessages & IIf(inputPh(i).ErrorMessage <> "", inputPh(i).PhaseName & strOffif & inputPh(i).ErrorMessage & vbCrLf, "")
                    ErrorMessages = ErrorMessages & IIf(inputPh(i).WarningMessage <> "", inputPh(i).PhaseName & strWarnif & inputPh(i).WarningMessage & vbCrLf, "")
                End If
            Next i
            Return ErrorMessages
        Catch ex As Exception
            ErrorMessages = ErrorMessages & IIf(ErrorMessages <> "", vbCrLf, "") & ex.Message & vbCrLf
        End Try
        ' Reached only after an exception, returning the messages from phases checked before it, followed by the exception message.
        Return ErrorMessages
    End Function

    ''' <summary>
    ''' Returns an empty string when there are no tacks or jibes. Otherwise it appends an alert for
    ''' each sail rule broken at a maneuver with valid calibration: a tack needs a mainsail, a
    ''' headsail or staysail, and no spinnaker, while a jibe needs a mainsail, a spinnaker, and no
    ''' headsail or staysail.
    ''' </summary>
    Public Function CheckTacksJibes() As String
        Dim sm As String = "" ' Old? FinalMessage

        If Not HasTackJibes Then Return ""
        For k = 0 To UBound(TackJibes.TJ)
            Dim tj As clTackJibe = TackJibes.TJ(k)
            If Not tj.IsValidCalib Then
                Continue For
            End If
            If tj.IsTack Then
                If tj.SailsUp.Mainsail = "" Then
                    sm = sm & strSailAlert2 & Format(tj.DateTime, strDateFormat) & strNoMainsailForTack
                End If
                ' A tack passes if either the headsail or the staysail is set; only both empty
                ' raises the alert.
                If tj.SailsUp.Headsail = "" And tj.SailsUp.Staysail = "" Then
                    sm = sm & strSailAlert2 & Format(tj.DateTime, strDateFormat) & strNoHeadsailForTack
                End If
                If Not tj.SailsUp.Spinnaker = "" Then
                    sm = sm & strSailAlert2 & Format(tj.DateTime, strDateFormat) & strSpinnakerUpForTack
                End If
            Else
                If tj.SailsUp.Mainsail = "" Then
                    sm = sm & strSailAlert3 & Format(tj.DateTime, strDateFormat) & strNoMainsailForTack
                End If
                ' A jibe is flagged if either the headsail or the staysail is set.
                If Not tj.SailsUp.Headsail = "" Or Not tj.SailsUp.Staysail = "" Then
                    sm = sm & strSailAlert4 & Format(tj.DateTime, strDateFormat) & strNoHeadsailForJibe
                End If
                If tj.SailsUp.Spinnaker = "" Then
                    sm = sm & strSailAlert4 & Format(tj.DateTime, strDateFormat) & strNoSpinnakerForJibe
                End If
            End If
        Next
        Return sm
    End Function

''' <summary>
''' Passes Nothing for the two extra arguments of the fuller overload. err is ByRef, so the callee's
''' message reaches the caller.
''' </summary>
Public Function ComputeSailingStats(bPerSailUp As Boolean, dblMaxStatDurationSeconds As Double, cEvents As clEvents, SailList As clSailList, xo() As clCrossoverElement, ByRef err As String) As clSailStats()
    Return ComputeSailingStats(bPerSailUp, dblMaxStatDurationSeconds, cEvents, SailList, xo, Nothing, Nothing, err)
End Function

#End Region ' Class procedures


End Class
End Namespace
