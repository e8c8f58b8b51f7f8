Imports System.IO
Imports CommonFilesUtil.JalneRel
Imports PolarViewer

''' <summary>
''' The viewer's polar jobs through the functions its menus call: import, export, VMG targets,
''' undo, and the vessel dialog's metric conversion.
''' </summary>
Public Class PolarViewerTests
    Implements IDisposable

    ''' <summary>
    ''' Each line is a TWS followed by angle/speed pairs, angle first; the opening "!" line is a
    ''' header. Three rows, TWS 6, 10 and 14, with five pairs each.
    ''' </summary>
    Private Const EXPEDITION As String = "!Expedition polar" & vbLf &
        "6" & vbTab & "40" & vbTab & "4.5" & vbTab & "52" & vbTab & "5.3" & vbTab & "90" & vbTab & "6.0" & vbTab & "120" & vbTab & "5.6" & vbTab & "150" & vbTab & "4.2" & vbLf &
        "10" & vbTab & "38" & vbTab & "6.0" & vbTab & "50" & vbTab & "6.8" & vbTab & "90" & vbTab & "7.6" & vbTab & "120" & vbTab & "7.5" & vbTab & "150" & vbTab & "6.4" & vbLf &
        "14" & vbTab & "36" & vbTab & "6.6" & vbTab & "48" & vbTab & "7.2" & vbTab & "90" & vbTab & "8.2" & vbTab & "120" & vbTab & "8.4" & vbTab & "150" & vbTab & "7.8" & vbLf
    ' Deckman pairs are speed then angle.
    Private Const DECKMAN As String =
        "6" & vbTab & "4.4" & vbTab & "42" & vbTab & "5.2" & vbTab & "55" & vbTab & "5.9" & vbTab & "90" & vbTab & "5.5" & vbTab & "125" & vbTab & "4.1" & vbTab & "155" & vbLf &
        "10" & vbTab & "5.9" & vbTab & "40" & vbTab & "6.7" & vbTab & "52" & vbTab & "7.5" & vbTab & "90" & vbTab & "7.4" & vbTab & "125" & vbTab & "6.3" & vbTab & "155" & vbLf &
        "14" & vbTab & "6.5" & vbTab & "38" & vbTab & "7.1" & vbTab & "50" & vbTab & "8.1" & vbTab & "90" & vbTab & "8.3" & vbTab & "125" & vbTab & "7.7" & vbTab & "155" & vbLf

    ''' <summary>
    ''' ORC target rows: an angle, then one speed per TWS column, with "-" in every column the row
    ''' is not the target for. The first three rows are upwind targets and the last three are
    ''' downwind targets, one for each column.
    ''' </summary>
    Private Const TARGETS As String = "43	4.8	-	-" & vbLf & "41	-	5.7	-" & vbLf & "40	-	-	6.2" & vbLf &
        "145	4.3	-	-" & vbLf & "150	-	5.4	-" & vbLf & "160	-	-	6.6" & vbLf
    ''' <summary>
    ''' Plain ORC rows: an angle, then a speed for each of the three TWS columns in ReadOrc's
    ''' header.
    ''' </summary>
    Private Const ROWS As String = "52	5.0	6.0	6.5" & vbLf & "60	5.3	6.3	6.8" & vbLf & "90	5.6	6.6	7.1" & vbLf &
        "120	5.2	6.4	7.0" & vbLf & "150	4.0	5.0	6.0" & vbLf

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own folder, and Dispose
    ''' removes it with everything in it.
    ''' </summary>
    Private ReadOnly mDir As String = Path.Combine(Path.GetTempPath(), "PolarViewerTests_" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(mDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(mDir, True)
    End Sub

    ''' <summary>
    ''' Overwrites any file of the same name, so Read and ReadOrc can reuse fixed file names within
    ''' one test.
    ''' </summary>
    Private Function WriteFile(name As String, text As String) As String
        Dim p As String = Path.Combine(mDir, name)
        File.WriteAllText(p, text)
        Return p
    End Function

    ''' <summary>
    ''' Fails the test with the reader's error text when it returns Nothing; the warning is ignored.
    ''' </summary>
    Private Function Read(text As String, format As PolarFileFormatEnum) As clPolar
        Dim warning As String = "", err As String = ""
        Dim pol As clPolar = PolarFiles.ReadPolarFile(WriteFile("in.pol", text), format, warning, err)
        Assert.True(pol IsNot Nothing, err)
        Return pol
    End Function

    <Fact>
    Public Sub ImportExpedition_ReadsAnglesThenSpeeds()
        Dim pol As clPolar = Read(EXPEDITION, PolarFileFormatEnum.Expedition)
        Assert.Equal(New Double() {6, 10, 14}, pol.TWS)
        Assert.Equal(New Double() {38, 50, 90, 120, 150}, pol.TWAi(1))
        ' Row 1 is TWS 10, and its third pair is 90° at 7.6.
        Assert.Equal(7.6, pol.ValueArr(1, 2))
        Assert.True(pol.bPolarInitialized)
    End Sub

    <Fact>
    Public Sub Export_ImportsBackEqual()
        Dim pol As clPolar = Read(EXPEDITION, PolarFileFormatEnum.Expedition)
        ' Round trip: whatever the writer produces must read back to the same TWS, angles and
        ' speeds in both formats.
        For Each format As PolarFileFormatEnum In {PolarFileFormatEnum.Deckman, PolarFileFormatEnum.Expedition}
            Dim err As String = ""
            Dim out As String = Path.Combine(mDir, "out_" & format.ToString & ".pol")
            Assert.True(PolarFiles.WritePolarFile(pol, out, format, err), err)
            Dim warning As String = ""
            Dim back As clPolar = PolarFiles.ReadPolarFile(out, format, warning, err)
            Assert.True(back IsNot Nothing, err)
            Assert.Equal(pol.TWS, back.TWS)
            Assert.Equal(pol.TWAarr, back.TWAarr)
            Assert.Equal(pol.ValueArr, back.ValueArr)
        Next
    End Sub

    <Fact>
    Public Sub VmgTargets_AreTheBestUpAndDownwindColumns()
        Dim pol As clPolar = Read(EXPEDITION, PolarFileFormatEnum.Expedition)
        Dim twaUp() As Double = Nothing, bspUp() As Double = Nothing, twaDn() As Double = Nothing, bspDn() As Double = Nothing
        ' Fills the four ByRef arrays with one entry per TWS. The expected picks match the best
        ' VMG: at TWS 6, 4.5·cos 40° ≈ 3.45 beats 5.3·cos 52° ≈ 3.26 upwind, and 4.2·|cos 150°| ≈
        ' 3.64 beats 5.6·|cos 120°| = 2.8 downwind.
        Assert.True(PolarFiles.GetTargets(pol, twaUp, bspUp, twaDn, bspDn))
        ' Rounding to six places absorbs floating-point noise from the reader's arithmetic.
        Assert.Equal(New Double() {40, 38, 36}, twaUp.Select(Function(v) Math.Round(v, 6)).ToArray)
        Assert.Equal(New Double() {4.5, 6.0, 6.6}, bspUp.Select(Function(v) Math.Round(v, 6)).ToArray)
        Assert.Equal(New Double() {150, 150, 150}, twaDn.Select(Function(v) Math.Round(v, 6)).ToArray)
        Assert.Equal(New Double() {4.2, 6.4, 7.8}, bspDn.Select(Function(v) Math.Round(v, 6)).ToArray)
    End Sub

    <Fact>
    Public Sub MalformedPolar_IsRefused()
        ' An even cell count cannot be one TWS cell plus angle/speed pairs.
        Dim warning As String = "", err As String = ""
        ' One TWS cell plus seven more gives eight cells.
        Dim pol As clPolar = PolarFiles.ReadPolarFile(WriteFile("bad.pol", "6" & vbTab & "40" & vbTab & "4.5" & vbTab & "90" & vbTab & "6.0" & vbTab & "150" & vbTab & "4.2" & vbTab & "1" & vbLf),
                                                      PolarFileFormatEnum.Expedition, warning, err)
        Assert.Null(pol)
        ' The error text is compared exactly.
        Assert.Equal("Invalid number of columns in twa values", err)
    End Sub

    <Fact>
    Public Sub Undo_RestoresThePriorPolar_AndRedoTheNewOne()
        ' After two SetPolar calls there is only one step to undo. Assert.Same shows that undo and
        ' redo hand back the very objects that were set.
        Dim doc As New PolarDocument
        Dim first As clPolar = Read(EXPEDITION, PolarFileFormatEnum.Expedition)
        Dim second As clPolar = Read(DECKMAN, PolarFileFormatEnum.Deckman)
        doc.SetPolar(first)
        doc.SetPolar(second)
        Assert.True(doc.Undo())
        Assert.Same(first, doc.Polar)
        Assert.False(doc.Undo())
        Assert.True(doc.Redo())
        Assert.Same(second, doc.Polar)
    End Sub

    <Fact>
    Public Sub Vessel_ConvertsToMetric()
        ' Index 0 takes the inputs as metric. LOA 10 comes back as a waterline of 9, displacement
        ' 4 comes back as 4000, and main plus jib gives 30 + 25 = 55.
        Using frm As New VesselInputForm
            frm.cboUnits.SelectedIndex = 0
            frm.numLOA.Value = 10
            frm.numDSP.Value = 4
            frm.numSA_mn.Value = 30
            frm.numSA_jib.Value = 25
            frm.chkSpin.Checked = True
            frm.numSA_spin.Value = 80
            Assert.Equal(9, frm.WaterlineLength, 6)
            Assert.Equal(4000, frm.Displacement, 6)
            Assert.Equal(55, frm.MainJibArea, 6)
            Assert.Equal(110, frm.SpinnakerArea, 6)
            Assert.Equal(0, frm.AsymmetricArea, 6)

            ' Feet, pounds and square feet.
            frm.cboUnits.SelectedIndex = 1
            ' The same numbers under index 1 are read as feet, thousands of pounds and square
            ' feet, then converted: ×0.3048, ×0.4535924×1000 and ×0.092903.
            Assert.Equal(9 * 0.3048, frm.WaterlineLength, 6)
            Assert.Equal(4 * 0.4535924 * 1000, frm.Displacement, 6)
            Assert.Equal(55 * 0.092903, frm.MainJibArea, 6)
        End Using
    End Sub

    ''' <summary>
    ''' Prepends a header whose TWS columns are 6, 8 and 10, so index 1 is TWS 8 and index 2 is TWS
    ''' 10. The reader's error comes back through err.
    ''' </summary>
    Private Function ReadOrc(text As String, ByRef err As String) As clPolar
        Dim warning As String = ""
        Return PolarFiles.ReadPolarText(WriteFile("orc.txt", "Corrected speed	6	8	10" & vbLf & text), False, warning, err)
    End Function

    ''' <summary>
    ''' Import > ORC of a polar with target rows ("-" in the other TWS columns).
    ''' </summary>
    <Fact>
    Public Sub OrcPolar_ReadsWithItsTargets_WithoutThem_AndRefusesAShortRow()
        Dim err As String = ""
        Dim pol As clPolar = ReadOrc(TARGETS & ROWS, err)
        Assert.True(pol IsNot Nothing, err)
        ' upwind target, the angles between the targets, downwind target, then the run at 180°
        Assert.Equal(New Double() {41, 52, 60, 90, 120, 150, 180}, pol.TWAi(1))
        ' At TWS 8: the target 5.7 at 41°, the rows' middle column, and the downwind target 5.4 at
        ' 150°, which replaces the 150° row's 5.0. The reader then adds 3.62 at 180°.
        Assert.Equal(New Double() {5.7, 6.0, 6.3, 6.6, 6.4, 5.4, 3.62}, Enumerable.Range(0, 7).Select(Function(c) pol.ValueArr(1, c)).ToArray)
        ' At TWS 10 the targets sit at 40° and 160°, and the 150° row does not appear.
        Assert.Equal(New Double() {40, 52, 60, 90, 120, 160, 180}, pol.TWAi(2))

        ' With no target rows, the angles are just the rows' angles and no 180° entry is added.
        pol = ReadOrc(ROWS, err)
        Assert.True(pol IsNot Nothing, err)
        Assert.Equal(New Double() {52, 60, 90, 120, 150}, pol.TWAi(0))
        ' Column 2 is TWS 10, and its third angle, 90°, has 7.1.
        Assert.Equal(7.1, pol.ValueArr(2, 2))

        ' A row with only two speeds for three TWS columns makes the whole read fail. err is
        ' reused from the previous call and is overwritten here.
        Assert.Null(ReadOrc(TARGETS & ROWS & "100	5.0	6.0" & vbLf, err))
        Assert.StartsWith("There are too less speed values", err)
    End Sub
End Class
