Imports System.IO
Imports System.Windows.Forms
Imports CommonFilesUtil
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesPerf.LogFileThreadObjects

''' <summary>
''' The background workers over log files: the GPS format check, the log check and the log writer.
''' </summary>
Public Class LogFileThreadObjectsTests
    Private Shared Function TempFile(name As String) As String
        Dim p = Path.Combine(Path.GetTempPath(), "CommonFilesPerfTests_" & name)
        If File.Exists(p) Then File.Delete(p)
        Return p
    End Function

    ''' <summary>
    ''' Positions in decimal degrees are reported as DD, packed degrees and minutes as DMS.
    ''' (The labels line is found through hidden-string character sets; its Temp3 column makes
    ''' the stand-ins take it.)
    ''' </summary>
    <Theory>
    <InlineData("-47.2765;-61.7557", "Decimal Degrees (DD)")>
    <InlineData("4716.5900;06145.3420", "Degrees Minutes Seconds (DMS)")>
    Public Sub GpsFormatCheckTellsDecimalDegreesFromPackedMinutes(position As String, expected As String)
        Dim log = TempFile("latlon.csv")
        File.WriteAllLines(log, {"Lat;Lon;Sats;Bsp;Tws;Aws;Temp3", position & ";9;6.68;15.17;20.2;17.5"})
        Dim stt As New clPerfVarSettings
        stt.bGPSLatLonInSameField = False
        stt.pvGPSLat.LabelInLog = "Lat"
        stt.pvGPSLon.LabelInLog = "Lon"
        Dim chk As New cCheckLatLonFormat_Thread(log, ";", stt, 0, New clErrorHandling)
        chk.StartThread()
        chk.th.Join()
        Assert.Equal(expected, chk.DetectedGpsFormat)
    End Sub

    ''' <summary>
    ''' The log check passes a plain log, with GPS or without it (then its position columns are
    ''' not mapped): no fatal error and nothing for the error log. (T377 and T337 make the
    ''' stand-ins take the labels line.)
    ''' </summary>
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub LogCheckPassesAPlainLog(withGps As Boolean)
        Dim log = TempFile("check.csv")
        File.WriteAllLines(log, {"Date;Time;Lat;Lon;T377;T337", "2024-06-15;10:00:01;47.2765;61.7557;1;2", "2024-06-15;10:00:02;47.2765;61.7557;1;2"})
        Dim stt As New clPerfVarSettings With {.FieldSeparator = ";", .bDateTimeInSameField = False, .bGPSLatLonInSameField = False, .HasGPS = withGps}
        stt.pvDate.LabelInLog = "Date" : stt.pvTime.LabelInLog = "Time"
        stt.pvGPSLat.LabelInLog = "Lat" : stt.pvGPSLon.LabelInLog = "Lon"
        Dim chk As New cTestLogFile_Thread(log, stt, Nothing, Nothing, Nothing)
        chk.StartThread()
        chk.th.Join()
        Dim fatal, viewLog As Boolean, err As String = Nothing, vars As Dictionary(Of String, clPerfVariable) = Nothing
        chk.GetResults(fatal, err, viewLog, vars)
        Assert.False(fatal, err)
        Assert.False(viewLog)
    End Sub

    ''' <summary>
    ''' The header row names each variable by its label in the log when labels are asked for, and
    ''' by its name otherwise.
    ''' </summary>
    <Theory>
    <InlineData(True, "HEEL_DEG")>
    <InlineData(False, "Heel")>
    Public Sub LogWriterHeaderUsesLabelsWhenAsked(useLabels As Boolean, expected As String)
        Dim stt As New clPerfVarSettings
        stt.FieldSeparator = ";"
        stt.dcPerfVars.Add("Heel", New clPerfVariable With {.Name = "Heel", .LabelInLog = "HEEL_DEG", .VariableType = PerfVarTypeEnum.Scalar})
        Dim eh As New clErrorHandling
        Dim dp As New CommonFilesPerf.clDataPoints(stt.dcPerfVars, eh)
        Dim p = TempFile("written.csv")
        Dim w As New cWriteLogFile_Thread(p, dp, stt, False, False, useLabels, Date.MinValue, Date.MinValue, eh)
        w.StartThread()
        ' The writer reports the header row in a message box, closed here.
        Do Until w.th.Join(100)
            For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.IsHandleCreated).ToArray
                f.BeginInvoke(New Action(AddressOf f.Close))
            Next
        Loop
        Assert.Equal("", w.ThreadError)
        Assert.Equal(expected, File.ReadAllLines(p)(0).Split(";"c).Last)
    End Sub
End Class
