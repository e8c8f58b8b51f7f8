Imports System.IO
Imports CommonFilesUtil.JalneRel
Imports PolarViewer

''' <summary>
''' Import > ORC of a polar with target rows ("-" in the other TWS columns), as the viewer reads it.
''' </summary>
Public Class PolarTargetsTests
    Implements IDisposable

    Private Const TARGETS As String = "43	4.8	-	-" & vbLf & "41	-	5.7	-" & vbLf & "40	-	-	6.2" & vbLf &
        "145	4.3	-	-" & vbLf & "150	-	5.4	-" & vbLf & "160	-	-	6.6" & vbLf
    Private Const ROWS As String = "52	5.0	6.0	6.5" & vbLf & "60	5.3	6.3	6.8" & vbLf & "90	5.6	6.6	7.1" & vbLf &
        "120	5.2	6.4	7.0" & vbLf & "150	4.0	5.0	6.0" & vbLf

    Private ReadOnly mDir As String = Path.Combine(Path.GetTempPath(), "PolarTargetsTests_" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(mDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(mDir, True)
    End Sub

    Private Function ReadOrc(text As String, ByRef err As String) As clPolar
        Dim p As String = Path.Combine(mDir, "orc.txt")
        File.WriteAllText(p, "Corrected speed	6	8	10" & vbLf & text)
        Dim warning As String = ""
        Return PolarFiles.ReadPolarText(p, False, warning, err)
    End Function

    <Fact>
    Public Sub OrcPolar_ReadsWithItsTargets_WithoutThem_AndRefusesAShortRow()
        Dim err As String = ""
        Dim pol As clPolar = ReadOrc(TARGETS & ROWS, err)
        Assert.True(pol IsNot Nothing, err)
        ' upwind target, the angles between the targets, downwind target, then the run at 180°
        Assert.Equal(New Double() {41, 52, 60, 90, 120, 150, 180}, pol.TWAi(1))
        Assert.Equal(New Double() {5.7, 6.0, 6.3, 6.6, 6.4, 5.4, 3.62}, Enumerable.Range(0, 7).Select(Function(c) pol.ValueArr(1, c)).ToArray)
        Assert.Equal(New Double() {40, 52, 60, 90, 120, 160, 180}, pol.TWAi(2))

        pol = ReadOrc(ROWS, err)
        Assert.True(pol IsNot Nothing, err)
        Assert.Equal(New Double() {52, 60, 90, 120, 150}, pol.TWAi(0))
        Assert.Equal(7.1, pol.ValueArr(2, 2))

        Assert.Null(ReadOrc(TARGETS & ROWS & "100	5.0	6.0" & vbLf, err))
        Assert.StartsWith("There are too less speed values", err)
    End Sub
End Class
