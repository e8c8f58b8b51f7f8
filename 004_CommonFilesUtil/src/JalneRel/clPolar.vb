' Holds a boat polar, a table of values by true wind speed (TWS) and true wind angle (TWA) kept in
' the clPolarTable KM, and turns it into a continuous function of both. The Read*, From*Text and
' FillFromTable calls only fill KM. Initialize must run afterwards to build KP, one clInterpLine
' per whole degree from 0 to 180 that maps TWS to value. Eval, the two derivatives and the
' computed targets all read KP. Four target lines give the upwind and downwind target speed and
' angle against TWS; they come either from target columns found in the table or from spline
' searches over Eval, and they feed the export and the apparent-wind search. Clone copies this
' state into a new instance.
Imports System.Math

Namespace JalneRel
Public Class clPolar
    '-------------------------------------------------------------------------------
    ' PUBLIC FIELDS
    '
    '-------------------------------------------------------------------------------
    Public BoatName As String = ""
    Public DateTime As DateTime
    Public PolarName As String = ""
    Public FilePath As String = ""
    '
    ' if polar string contains the comments between bracket : "60.0 [!There is comment]"
    ' the comment is stored here.
    Public Comments As String
    '
    Public bPolarInitialized As Boolean = False
    Public idPolar As Long                          ' only used for DB polar
    ''' <summary>
    ''' These start at -1 and are handed to KM's Deckman/Expedition reader by the three ReadFile
    ''' wrappers.
    ''' </summary>
    Public iUp As Integer = -1, iDn As Integer = -1, iNumTWA As Integer = -1
    ''' <summary>
    ''' Initialize overwrites this with its own argument. ComputeSplineUpDownTargets has a parameter
    ''' of the same name, which hides this field inside that method.
    ''' </summary>
    Public bTargetsInPolar As Boolean = True        ' if =true the targets are in the read file, else they must be deterministated
    Public PolarType As PolarFileFormatEnum = PolarFileFormatEnum.Deckman

    '
    '-------------------------------------------------------------------------------
    ' PRIVATE VARIABLES
    '
    '-------------------------------------------------------------------------------
    Private KM As New clPolarTable, KN As New clPolarTable          ' KM = original table that is read from file
    ''' <summary>
    ''' Every clInterpLine built here uses this type: the KP entries, the target lines and the
    ''' semi-polar fits. GetAWATable ignores it and always builds a RadialBasis polar.
    ''' </summary>
    Private mInterpolationType As InterpolationTypeEnum = InterpolationTypeEnum.RadialBasis  ' the interpolation type
    ''' <summary>
    ''' Entries stay Nothing until Initialize builds them. Each line gets a (0, 0) knot ahead of the
    ''' table's wind speeds.
    ''' </summary>
    Private KP(180) As clInterpLine                                 ' an array of interpline objects that represent the valuesX = f(TWS) interpolation for every angle TWA between 0 and 180 degrees.
    '-------------------------------------------------------------------------------
    ' PRIVATE VARIABLES : REMEMBERED VALUES
    ' These variables are to avoid recalculation of the Vmg targets
    '
    '-------------------------------------------------------------------------------
    Public VariableName As String = ""
    ''' <summary>
    ''' These four lines map TWS to the target boat speed and angle, upwind and downwind.
    ''' ComputeSplineUpDownTargets replaces all four together and sets all four to Nothing when it
    ''' fails, so test for Nothing before calling Eval on them.
    ''' </summary>
    Public UpBSPTarget As clInterpLine = Nothing

    Public UpTWATarget As clInterpLine = Nothing
    Public DnBSPTarget As clInterpLine = Nothing
    Public DnTWATarget As clInterpLine = Nothing
    ''' <summary>
    ''' These are the column indices of the upwind and downwind target in every TWS row. They are
    ''' set only when the targets are read from the table.
    ''' </summary>
    Private KR As Integer, KS As Integer
    Private mbHasMaxTWSForExtrapolation As Boolean = False  ' Specifies if the course calculation function must use the polar table to extrapolate the polar or just keep the max TWS known.
    ''' <summary>
    ''' This cap is in TWS units. Eval and GetTWADeriv clamp TWS down to it, and GetTWSDeriv returns
    ''' 0 above it, which matches the flat value the clamp produces.
    ''' </summary>
    Private mdblMaxTWSForExtrapolation As Double
    '
    Public Event Progress(ByVal count As Integer, ByVal Total As Integer)
    '
    Public Sub New(ByVal InterpolationType_ As InterpolationTypeEnum)
        mInterpolationType = InterpolationType_
    End Sub
    '
    Public Function Clone() As clPolar
        ' Scalar fields are copied directly. The two tables and any target line that is not
        ' Nothing each get their own Clone; targets that are Nothing stay Nothing in the copy.
        Dim res As New clPolar(mInterpolationType)

        res.BoatName = BoatName
        res.DateTime = DateTime
        res.PolarType = PolarType

        res.PolarName = PolarName
        res.FilePath = FilePath
        res.Comments = Comments
        res.bPolarInitialized = bPolarInitialized
        res.idPolar = idPolar
        res.iUp = iUp : res.iDn = iDn : res.iNumTWA = iNumTWA
        res.bTargetsInPolar = bTargetsInPolar
        res.KM = KM.Clone()
        res.KN = KN.Clone()
        res.mInterpolationType = mInterpolationType

        ' Array.Copy copies references, so both instances share the same per-angle clInterpLine
        ' objects. Initialize on either one puts new objects into its own array instead of
        ' changing the shared ones.
        ReDim res.KP(KP.Length - 1)
        Array.Copy(KP, res.KP, KP.Length)

        res.VariableName = VariableName

        If Not IsNothing(Me.UpBSPTarget) Then
            res.UpBSPTarget = Me.UpBSPTarget.Clone
        End If
        If Not IsNothing(Me.UpTWATarget) Then
            res.UpTWATarget = Me.UpTWATarget.Clone
        End If
        If Not IsNothing(Me.DnBSPTarget) Then
            res.DnBSPTarget = Me.DnBSPTarget.Clone
        End If
        If Not IsNothing(Me.DnTWATarget) Then
            res.DnTWATarget = Me.DnTWATarget.Clone
        End If
        ' KR and KS are copied too, so a clone of a polar whose targets come from the table keeps
        ' its target columns.
        res.KR = Me.KR
        res.KS = Me.KS
        res.mbHasMaxTWSForExtrapolation = Me.mbHasMaxTWSForExtrapolation
        res.mdblMaxTWSForExtrapolation = mdblMaxTWSForExtrapolation

        Return res

    End Function
    '
    '-------------------------------------------------------------------------------
    ' PUBLIC PROPERTIES
    '
    '-------------------------------------------------------------------------------
    ReadOnly Property Loaded As Boolean
        Get
            Return KM.bLoaded
        End Get
    End Property
    '
    Public Sub Reset()
        ' Only the tables are cleared. KP, the target lines and bPolarInitialized keep whatever
        ' the last Initialize built.
        KM.Reset()
        KN.Reset()
    End Sub
    '
    ReadOnly Property TWS As Double()
        Get
            ' Each accessor returns Nothing before a table is loaded. For Value, which returns a
            ' Double, Nothing converts to 0, so an unloaded polar cannot be told apart from a zero
            ' value.
            If Not Loaded Then Return Nothing
            Return KM.TWS
        End Get
    End Property
    '
    Default ReadOnly Property TWA(ByVal tws As Double) As Double()
        Get
            If Not Loaded Then Return Nothing
            ' This is the default property, so polar(tws) returns the TWA row that KM gives for
            ' that wind speed.
            Return KM.TWA(tws)
        End Get
    End Property
    '
    ReadOnly Property TWAi(ByVal iTWS As Integer) As Double()
        Get
            If Not Loaded Then Return Nothing
            Return KM.TWAi(iTWS)
        End Get
    End Property
    '
    ReadOnly Property TWAarr() As Double(,)
        Get
            If Not Loaded Then Return Nothing
            Return KM.TWATable
        End Get
    End Property
    '
    ReadOnly Property ValueArr() As Double(,)
        Get
            If Not Loaded Then Return Nothing
            Return KM.ValueTable
        End Get
    End Property
    '
    ReadOnly Property Value(ByVal tws As Double, ByVal twa As Double) As Double
        Get
            If Not Loaded Then Return Nothing
            Return KM.Value(tws, twa)
        End Get

    End Property
    '
    Function GetMaxValue() As Double
        ' Scans the raw table cells, not the interpolated KP. The column count is taken from row
        ' 0, so every row is assumed to have as many angles. Any real value beats the -100000
        ' start, and NaN comes back when nothing is loaded.
        If Loaded = False OrElse IsNothing(TWS) OrElse IsNothing(TWAarr) OrElse IsNothing(ValueArr) Then Return Double.NaN
        Dim max As Double = -100000
        For i As Integer = 0 To UBound(TWS)
            For j As Integer = 0 To UBound(KM.TWAi(0))
                If ValueArr(i, j) > max Then
                    max = ValueArr(i, j)
                End If
            Next
        Next
        Return max
    End Function
    '
    Function GetPointAtMaxValue() As System.Drawing.PointF
        ' Returns X = TWS and Y = TWA of the largest table value. Because the test is a strict >,
        ' the first cell in row-major order wins ties. An unloaded polar returns Nothing, which is
        ' an empty PointF (0, 0).
        If Loaded = False OrElse IsNothing(TWS) OrElse IsNothing(TWAarr) OrElse IsNothing(ValueArr) Then Return Nothing
        Dim max As Double = -100000
        Dim maxpt As New System.Drawing.PointF
        For i As Integer = 0 To UBound(TWS)
            For j As Integer = 0 To UBound(KM.TWAi(0))
                If ValueArr(i, j) > max Then
                    max = ValueArr(i, j)
                    maxpt.X = CSng(TWS(i))
                    maxpt.Y = CSng(TWAarr(i, j))
                End If
            Next
        Next
        Return maxpt
    End Function
    '
    Function GetMinValue() As Double
        ' Same scan as GetMaxValue, starting from +100000 and keeping the smallest raw table
        ' value.
        If Loaded = False OrElse IsNothing(TWS) OrElse IsNothing(TWAarr) OrElse IsNothing(ValueArr) Then Return Double.NaN
        Dim min As Double = 100000
        For i As Integer = 0 To UBound(TWS)
            For j As Integer = 0 To UBound(KM.TWAi(0))
                If ValueArr(i, j) < min Then
                    min = ValueArr(i, j)
                End If
            Next
        Next
        Return min
    End Function
    '
    Function GetPointAtMinValue() As System.Drawing.PointF
        ' Same scan as GetPointAtMaxValue for the smallest value. The first cell again wins ties,
        ' and an unloaded polar gives (0, 0).
        If Loaded = False OrElse IsNothing(TWS) OrElse IsNothing(TWAarr) OrElse IsNothing(ValueArr) Then Return Nothing
        Dim min As Double = 100000
        Dim minpt As New System.Drawing.PointF
        For i As Integer = 0 To UBound(TWS)
            For j As Integer = 0 To UBound(KM.TWAi(0))
                If ValueArr(i, j) < min Then
                    min = ValueArr(i, j)
                    minpt.X = CSng(TWS(i))
                    minpt.Y = CSng(TWAarr(i, j))
                End If
            Next
        Next
        Return minpt
    End Function
    '
    Function DetectUpwindTargetIndex(ByRef err As String) As Integer
        Return DetectTargetIndex(True, err)
    End Function
    '
    Function DetectDownwindTargetIndex(ByRef err As String) As Integer
        Return DetectTargetIndex(False, err)
    End Function
    '
    Private Function DetectTargetIndex(ByVal bUpwind As Boolean, ByRef err As String) As Integer

        ' Finds the table column that holds the VMG target by voting. Each TWS row from index 1
        ' picks the column with the greatest positive VMG (upwind) or the most negative VMG
        ' (downwind); row 0 never votes. The column picked by most rows wins. The winner needs at
        ' least TWS.Length - 4 of the TWS.Length - 1 votes, so more than three disagreeing rows
        ' make it return -1 with a message listing those wind speeds.
        err = ""
        ' With fewer than two wind speeds no row would vote, so that case is rejected up front.
        If Not Loaded OrElse IsNothing(TWS) OrElse IsNothing(TWAarr) OrElse IsNothing(ValueArr) OrElse TWS.Length <= 1 Then err = Lang.Translation(112) : Return -1
        Dim ival As Integer
        Dim vb(UBound(TWS)) As Integer
        Dim ht As New Hashtable
        For i As Integer = 1 To UBound(TWS)
            Dim twsVal As Double = TWS(i)
            Dim twaVals() As Double = TWAi(i)
            Dim values(UBound(twaVals)) As Double
            Dim max As Double = 0
            ' This is the vote a row keeps when no column beats the zero start. Upwind it is -1.
            ' Downwind it is column 1, which cannot be told apart from a real pick of column 1.
            vb(i) = CInt(IIf(bUpwind, -1, 1))
            For j As Integer = 0 To UBound(twaVals)
                values(j) = ValueArr(i, j)
            Next

            For j As Integer = 0 To UBound(twaVals)
                ' VMG is value * cos(TWA). For example, 6.5 kn at 42° gives about 4.83, and 7.8 kn
                ' at 150° gives about -6.75. Upwind looks for the largest product and downwind for
                ' the most negative.
                Dim v As Double = values(j) * Cos(twaVals(j) * PI / 180)
                If (bUpwind And v > max) Or (Not bUpwind And v < max) Then
                    max = v : vb(i) = j
                End If
            Next

            ' The Hashtable counts votes per column; the remove-and-add pair just adds one to an
            ' existing count.
            If Not ht.ContainsKey(vb(i)) Then
                ht.Add(vb(i), 1)
            Else
                ival = CInt(ht(vb(i)))
                ht.Remove(vb(i))
                ht.Add(vb(i), ival + 1)
            End If
        Next

        ival = -1
        Dim ires As Integer
        ' Keeps the column with the most votes. On equal counts the first key met wins, and
        ' Hashtable does not define key order, so a tie can go either way.
        For Each k As Integer In ht.Keys
            If CInt(ht(k)) > ival Then
                ival = CInt(ht(k))
                ires = k
            End If
        Next

        ' Example with 8 wind speeds: rows 1 to 7 vote and the winner needs 4 votes, so a winner
        ' with only 3 fails and the rows that voted otherwise are listed in err. With 5 or fewer
        ' wind speeds any winner passes, because every winner has at least one vote.
        If (ival < (TWS.Length - 4)) Then
            Dim s As String = ""
            For i As Integer = 1 To UBound(TWS)
                If vb(i) <> ires Then
                    s &= Lang.Translation(113) & CStr(TWS(i)) & Lang.Translation(114)
                End If
            Next
            ' Mid drops the last character of the list built above, then the direction text and
            ' the 1-based column number are added.
            err = Mid(s, 1, s.Length - 1) & Lang.Translation(116) & IIf(bUpwind, Lang.Translation(119), Lang.Translation(120)) & Lang.Translation(131) & (ires + 1) & ")"
            ires = -1
        End If

        ' A winning key of -1 means most upwind rows had no positive VMG at all. That case gets
        ' its own message when the disagreement check has not already set one.
        If ires = -1 And err = "" Then
            err = Lang.Translation(144) & IIf(bUpwind, Lang.Translation(119), Lang.Translation(120)) & Lang.Translation(160)
        End If
        Return ires

    End Function
    '
    Function GetUpwindTargetInterpolationPoints(ByRef tws_() As Double, ByRef TWAup() As Double, ByRef BSPup() As Double, ByRef err As String) As Boolean

        ' Computes upwind target points from the initialized polar. For each TWS it samples Eval
        ' at the row's table angles and fits splines of speed and VMG against angle. It then scans
        ' in 0.1° steps from sang(1), the first sample after 0°, up to 90° for the largest VMG.
        ' Because it calls Eval, KP must already exist; ComputeSplineUpDownTargets enforces this
        ' through bPolarInitialized.
        If Not Loaded OrElse IsNothing(TWS) OrElse IsNothing(TWAarr) OrElse IsNothing(ValueArr) OrElse TWS.Length <= 1 Then err = Lang.Translation(112) : Return False

        err = ""
        Try
            Dim sval As Double
            Dim bspo As New List(Of Double)
            Dim twao As New List(Of Double)
            Dim tws_list As New List(Of Double)
            For i As Integer = 0 To UBound(TWS)
                tws_list.Add(TWS(i))
                Dim stw As New List(Of Double)
                Dim sbsp As New List(Of Double)
                Dim sang As New List(Of Double)
                ' A 0° point with zero speed and zero VMG anchors both splines head to wind when
                ' the row starts above 0°.
                If TWAi(i)(0) <> 0 Then
                    sang.Add(0) : sbsp.Add(0) : stw.Add(0)
                End If
                For j As Integer = 0 To UBound(TWAi(i))
                    sang.Add(TWAi(i)(j))
                    sbsp.Add(Eval(TWS(i), TWAi(i)(j)))
                    stw.Add(sbsp(sbsp.Count - 1) * Cos(TWAi(i)(j) * PI / 180))
                Next
                Dim splbsp As New clSpline, splvmg As New clSpline
                Dim s1 As Boolean = splbsp.XYData(sang.ToArray, sbsp.ToArray)
                Dim s2 As Boolean = splvmg.XYData(sang.ToArray, stw.ToArray)

                Dim VmgUp As Double = 0, BspUp_ As Double = 0, AngleUp As Double = 0
                ' j counts tenths of a degree. For example, sang(1) = 32 starts the scan at j =
                ' 320, and the scan ends at 90.0°, so the target angle is found to 0.1°.
                For j As Integer = CInt(Misc.MathRound(sang(1) * 10, 0)) To 900
                    sval = splvmg.Eval(j / 10)
                    If sval > VmgUp Then
                        VmgUp = sval : BspUp_ = splbsp.Eval(j / 10) : AngleUp = j / 10
                    End If
                Next

                ' If no sampled VMG is positive, the speed stays 0 and the angle stays 0; the
                ' clamp below turns that angle into 10°.
                bspo.Add(BspUp_)
                ' The target angle is kept within 10° to 89°.
                If AngleUp < 10 Then AngleUp = 10
                If AngleUp >= 89 Then AngleUp = 89
                twao.Add(AngleUp)
            Next

            ' When the table starts above TWS 0, a TWS-0 point with zero speed is put in front. It
            ' reuses the first row's angle, so the angle line stays flat down to 0.
            If TWS(0) > 0 Then
                Dim v As Double = twao(0)
                tws_list.Insert(0, 0)
                bspo.Insert(0, 0)
                twao.Insert(0, v)
            End If

            ' If the target angle still falls between the last two wind speeds, two points are
            ' appended that hold the last speed and angle constant. They sit at twice the last TWS
            ' and then at 2.5 times that, so a last TWS of 20 adds 40 and 100. The TWS.Length
            ' check guarantees the two entries this comparison reads.
            If twao(twao.Count - 1) - twao(twao.Count - 2) < 0 Then
                tws_list.Add(tws_list(tws_list.Count - 1) * 2)
                bspo.Add(bspo(bspo.Count - 1))
                twao.Add(twao(twao.Count - 1))

                tws_list.Add(tws_list(tws_list.Count - 1) * 2.5)
                bspo.Add(bspo(bspo.Count - 1))
                twao.Add(twao(twao.Count - 1))
            End If

            ' The outputs are assigned only on success. On an exception the ByRef arrays keep what
            ' the caller passed, and err carries the message.
            tws_ = tws_list.ToArray
            TWAup = twao.ToArray
            BSPup = bspo.ToArray
            Return True

        Catch ex As Exception
            err = ex.Message
            Return False
        End Try

    End Function
    '
    Function GetDownwindTargetInterpolationPoints(ByRef tws_() As Double, ByRef TWAdn() As Double, ByRef BSPdn() As Double, ByRef err As String) As Boolean

        ' Downwind counterpart of the upwind search. It samples the same way but adds no 0° point.
        ' It scans in 0.1° steps from 90.0° up to the last table angle for the most negative VMG,
        ' then clamps the angle to 91° to 179°.
        If Not Loaded OrElse IsNothing(TWS) OrElse IsNothing(TWAarr) OrElse IsNothing(ValueArr) OrElse TWS.Length <= 1 Then err = Lang.Translation(112) : Return False
        err = ""
        Try
            Dim sval As Double
            Dim bspo As New List(Of Double)
            Dim twao As New List(Of Double)
            Dim tws_list As New List(Of Double)
            For i As Integer = 0 To UBound(TWS)
                tws_list.Add(TWS(i))
                Dim stw As New List(Of Double)
                Dim sbsp As New List(Of Double)
                Dim sang As New List(Of Double)
                For j As Integer = 0 To UBound(TWAi(i))
                    sang.Add(TWAi(i)(j))
                    sbsp.Add(Eval(TWS(i), TWAi(i)(j)))
                    ' sbsp(j) lines up with j here because nothing is inserted ahead of the
                    ' samples, unlike the upwind version.
                    stw.Add(sbsp(j) * Cos(TWAi(i)(j) * PI / 180))
                Next

                Dim splbsp As New clSpline, splvmg As New clSpline
                Dim s1 As Boolean = splbsp.XYData(sang.ToArray, sbsp.ToArray)
                Dim s2 As Boolean = splvmg.XYData(sang.ToArray, stw.ToArray)

                Dim VmgUp As Double = 0, BspUp As Double = 0, AngleUp As Double = 0

                ' If the last table angle is below 90°, this loop does not run and the row yields
                ' speed 0 at the clamped angle of 91°.
                For j As Integer = 900 To CInt(Misc.MathRound(sang(sang.Count - 1) * 10, 0))
                    sval = splvmg.Eval(j / 10)
                    If sval < VmgUp Then
                        VmgUp = sval : BspUp = splbsp.Eval(j / 10) : AngleUp = j / 10
                    End If
                Next

                bspo.Add(BspUp)
                If AngleUp < 91 Then AngleUp = 91
                If AngleUp > 179 Then AngleUp = 179
                twao.Add(AngleUp)
            Next

            If TWS(0) > 0 Then
                Dim v As Double = twao(0)
                tws_list.Insert(0, 0)
                bspo.Insert(0, 0)
                twao.Insert(0, v)
            End If

            ' Mirror of the upwind extension. If the downwind angle still grows between the last
            ' two wind speeds, two constant points are appended at 2 times and then 2.5 times the
            ' last TWS.
            If twao(twao.Count - 1) - twao(twao.Count - 2) > 0 Then
                tws_list.Add(tws_list(tws_list.Count - 1) * 2)
                bspo.Add(bspo(bspo.Count - 1))
                twao.Add(twao(twao.Count - 1))

                tws_list.Add(tws_list(tws_list.Count - 1) * 2.5)
                bspo.Add(bspo(bspo.Count - 1))
                twao.Add(twao(twao.Count - 1))
            End If

            tws_ = tws_list.ToArray
            TWAdn = twao.ToArray
            BSPdn = bspo.ToArray


            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try

    End Function
    '
    Function ComputeSplineUpDownTargets(ByVal bTargetsInPolar As Boolean, ByRef err As String) As Boolean
        ' Rebuilds the four target lines. With targets in the table, the detected columns KR and
        ' KS supply the angle and speed of every row, row 0 included. Otherwise the targets come
        ' from the spline searches over Eval, which need KP. The mode is whatever the caller
        ' passes, not the field of the same name.
        err = ""
        ' All four lines are replaced before any work starts. On failure the Catch sets all four
        ' to Nothing, so old and new targets never mix.
        UpBSPTarget = New clInterpLine(mInterpolationType) : UpTWATarget = New clInterpLine(mInterpolationType)
        DnBSPTarget = New clInterpLine(mInterpolationType) : DnTWATarget = New clInterpLine(mInterpolationType)
        Try
            If Not bTargetsInPolar Then
                ' compute the upwind targets if they are not computed during the initialization phase
                If Not bPolarInitialized Then Throw New Exception("The polar is not initialized.")
                Dim tws_(), angle(), bsp() As Double
                Dim bValid As Boolean = GetUpwindTargetInterpolationPoints(tws_, angle, bsp, err)
                If Not bValid Then
                    Throw New Exception(Lang.Translation(145) & err)
                End If
                ' Computed target points include the added TWS-0 point and any extension points
                ' beyond the table.
                Dim b1 As Boolean = UpBSPTarget.XYData(tws_, bsp)
                Dim b2 As Boolean = UpTWATarget.XYData(tws_, angle)
                '
                ' compute the downwind targets if they are not computed during the initialization phase
                If Not GetDownwindTargetInterpolationPoints(tws_, angle, bsp, err) Then
                    Throw New Exception(Lang.Translation(146) & err)
                End If
                Dim b3 As Boolean = DnBSPTarget.XYData(tws_, bsp)
                Dim b4 As Boolean = DnTWATarget.XYData(tws_, angle)
            Else
                ' computer upwind target index only if they are in the file
                KR = DetectUpwindTargetIndex(err)
                ' A negative index means detection failed, and err already holds its message.
                If KR < 0 Then
                    Throw New Exception(err)
                End If
                KS = DetectDownwindTargetIndex(err)
                If KS < 0 Then
                    Throw New Exception(err)
                End If

                ' get values from Vmg targets to initialize interpolation lines, otherwise it takes their last value !
                Try
                    ' Every row must have at least KR + 1 and KS + 1 angles; otherwise the
                    ' indexing throws and a translated error is raised with the current err. These
                    ' lines use only the table's own wind speeds.
                    Dim twaUp(UBound(TWS)) As Double, bspUp(UBound(TWS)) As Double
                    Dim twaDn(UBound(TWS)) As Double, bspDn(UBound(TWS)) As Double
                    For iTWS As Integer = 0 To UBound(TWS)
                        Dim twas As Double() = TWAi(iTWS)
                        twaUp(iTWS) = twas(KR)
                        bspUp(iTWS) = ValueArr(iTWS, KR)
                        twaDn(iTWS) = twas(KS)
                        bspDn(iTWS) = ValueArr(iTWS, KS)
                    Next
                    Dim b3 As Boolean = UpBSPTarget.XYData(TWS, bspUp)
                    Dim b4 As Boolean = UpTWATarget.XYData(TWS, twaUp)
                    Dim b5 As Boolean = DnBSPTarget.XYData(TWS, bspDn)
                    Dim b6 As Boolean = DnTWATarget.XYData(TWS, twaDn)
                Catch ex As Exception
                    Throw New Exception(Lang.Translation(117) & err)
                End Try
            End If
            Return True

        Catch ex As Exception
            UpBSPTarget = Nothing : UpTWATarget = Nothing : DnBSPTarget = Nothing : DnTWATarget = Nothing
            err = ex.Message
            Return False
        End Try

    End Function
    '
    '-------------------------------------------------------------------------------
    ' PUBLIC FUNCTION
    '
    '-------------------------------------------------------------------------------
    '
    Public Function Initialize(ByVal bTargsInPolar As Boolean, ByVal bHasMaxTWSForExtrapolation_ As Boolean, ByVal dblMaxTWSForExtrapolation_ As Double, ByVal bStraightLineAfterVmgDown As Boolean, ByRef err As String) As Boolean
        ' Builds KP from the loaded table. Each TWS row becomes a speed for every whole degree
        ' from 0 to 180, optionally straightened beyond the downwind target. Each degree then gets
        ' a line through (0, 0) and the row values at that degree. Targets from the table are
        ' built first because they read only KM; computed targets are built last because they read
        ' KP. A True result can still carry a non-empty err when target columns differ between
        ' rows.
        bPolarInitialized = False
        ' The extrapolation cap is stored before the loaded check, so it changes even when
        ' initialization fails.
        mbHasMaxTWSForExtrapolation = bHasMaxTWSForExtrapolation_
        mdblMaxTWSForExtrapolation = dblMaxTWSForExtrapolation_
        err = ""
        If Not Loaded OrElse IsNothing(TWS) OrElse IsNothing(TWAarr) OrElse IsNothing(ValueArr) Then err = Lang.Translation(147) : Return False

        bTargetsInPolar = bTargsInPolar
        If bTargsInPolar Then
            Dim b As Boolean = ComputeSplineUpDownTargets(bTargsInPolar, err)
            If Not b Then
                err = Lang.Translation(148) & err
                Return False
            End If
        End If

        '
        ' at this point tws targets have been computed (or loaded from the file)
        '
        Try
            '
            Dim vals(UBound(KM.TWS))() As Double
            Dim vmgs(180) As Double
            For j As Integer = 0 To 180 : vmgs(j) = j : Next
            '
            Dim iUpIdx(UBound(KM.TWS)) As Integer, iDnIdx(UBound(KM.TWS)) As Integer
            Dim targetvalup As Double, targetvaldn As Double, angleup As Double, angledn As Double
            '
            For i As Integer = 0 To UBound(KM.TWS)
                ' update progress
                RaiseEvent Progress(i, UBound(KM.TWS) + 1)
                '
                If bTargsInPolar Then
                    ' These are sentinels. Any VMG beats -1000, so the first column always becomes
                    ' the upwind candidate. Because of the ElseIf, a column is tested as a
                    ' downwind candidate only when it did not raise the upwind best.
                    angleup = -1 : angledn = -1 : targetvalup = -1000 : targetvaldn = 1000
                    '
                    ' 1. Computes the semi-polar with its vmg values, and a point at 0 degrees if it is missing
                    Dim dblVmgX(), dblVmgY(), dblVmg() As Double
                    ' When the row starts above 0°, a 0° point with zero speed goes at index 0 and
                    ' shifts every table column up by one. iUpIdx and iDnIdx then record the
                    ' shifted index.
                    If TWAi(i)(0) > 0 Then
                        ReDim dblVmgX(UBound(KM.TWAi(0)) + 1), dblVmgY(UBound(KM.TWAi(0)) + 1), dblVmg(UBound(KM.TWAi(0)) + 1)
                        dblVmgX(0) = 0 : dblVmgY(0) = 0 : dblVmg(0) = 0
                        For j As Integer = 0 To UBound(KM.TWAi(0))
                            dblVmgX(j + 1) = TWAarr(i, j)
                            dblVmgY(j + 1) = ValueArr(i, j)
                            dblVmg(j + 1) = dblVmgY(j + 1) * Cos(dblVmgX(j + 1) * PI / 180)
                            If targetvalup < dblVmg(j + 1) Then
                                angleup = dblVmgX(j + 1) : targetvalup = dblVmg(j + 1) : iUpIdx(i) = j + 1
                            ElseIf targetvaldn > dblVmg(j + 1) Then
                                angledn = dblVmgX(j + 1) : targetvaldn = dblVmg(j + 1) : iDnIdx(i) = j + 1
                            End If
                        Next
                    Else
                        ' The row already has a 0° angle, so the indices match the table columns.
                        ReDim dblVmgX(UBound(KM.TWAi(0))), dblVmg(UBound(KM.TWAi(0))), dblVmgY(UBound(KM.TWAi(0)))
                        For j As Integer = 0 To UBound(KM.TWAi(0))
                            dblVmgX(j) = TWAarr(i, j)
                            dblVmgY(j) = ValueArr(i, j)
                            dblVmg(j) = dblVmgY(j) * Cos(dblVmgX(j) * PI / 180)
                            If targetvalup < dblVmg(j) Then
                                angleup = dblVmgX(j) : targetvalup = dblVmg(j) : iUpIdx(i) = j
                            ElseIf targetvaldn > dblVmg(j) Then
                                angledn = dblVmgX(j) : targetvaldn = dblVmg(j) : iDnIdx(i) = j
                            End If
                        Next
                    End If
                    ' if the downwind target is the last angle of the table, add a point at 180 degrees
                    If Abs(angledn - dblVmgX(UBound(dblVmgX))) < 2 And Abs(angledn - 180) > 2 Then
                        ReDim Preserve dblVmgX(dblVmgX.Length), dblVmgY(dblVmgY.Length), dblVmg(dblVmg.Length)
                        dblVmgX(UBound(dblVmgX)) = 180 : dblVmg(UBound(dblVmg)) = dblVmg(UBound(dblVmg) - 1) / 2 : dblVmgY(UBound(dblVmg)) = Abs(dblVmg(UBound(dblVmg)))
                    End If
                    ' Fits speed against angle and samples it at each whole degree.
                    ' FillTargetTable then rebuilds vals(i) and vmg_ from the semi-polar points,
                    ' redimensioning both arrays inside it.
                    Dim vmgsplines As New clInterpLine(mInterpolationType)
                    vmgsplines.XYData(dblVmgX, dblVmgY)
                    ReDim Preserve vals(i)(180)
                    Dim vmg_(180) As Double
                    For j As Integer = 0 To 180
                        vals(i)(j) = vmgsplines.Eval(j)
                        vmg_(j) = vals(i)(j) * Cos(j * PI / 180)
                    Next

                    ' Extension of polar before upwind targets and after downwind targets
                    FillTargetTable(dblVmgX, dblVmgY, dblVmg, vals(i), vmg_)
                Else
                    ' Without targets in the table, the row is fitted by clConstrainedSpline,
                    ' using the same 0° point rule, and sampled at each whole degree.
                    Dim CSpline As New clConstrainedSpline()
                    ' Compute the "vmg" path between upwind angle and downwind angle
                    Dim dblVmgX(), dblVmgY() As Double
                    If TWAi(i)(0) > 0 Then
                        ReDim dblVmgX(UBound(KM.TWAi(0)) + 1), dblVmgY(UBound(KM.TWAi(0)) + 1)
                        dblVmgX(0) = 0 : dblVmgY(0) = 0
                        For j As Integer = 0 To UBound(KM.TWAi(0))
                            dblVmgX(j + 1) = TWAarr(i, j)
                            dblVmgY(j + 1) = ValueArr(i, j)
                        Next
                    Else
                        ReDim dblVmgX(UBound(KM.TWAi(0))), dblVmgY(UBound(KM.TWAi(0)))
                        For j As Integer = 0 To UBound(KM.TWAi(0))
                            dblVmgX(j) = TWAarr(i, j)
                            dblVmgY(j) = ValueArr(i, j)
                        Next
                    End If
                    Dim ok As Boolean = CSpline.XYData(dblVmgX, dblVmgY)
                    ReDim Preserve vals(i)(180)
                    For j As Integer = 0 To 180
                        vals(i)(j) = CSpline.Eval(j)
                    Next
                End If

            Next

            ' Checks that every row found its targets in the same column as row 0. A mismatch only
            ' sets err as a warning, and Initialize still returns True.
            If bTargsInPolar Then
                For i As Integer = 1 To UBound(iUpIdx)
                    If iUpIdx(i) <> iUpIdx(0) Then err = Lang.Translation(149)
                    If iDnIdx(i) <> iDnIdx(0) Then err = Lang.Translation(150)
                Next
            End If

            ' Replaces the speeds beyond the downwind target with a straight line in the polar
            ' plot. The line runs from the target point to the same row's 180° point.
            If bStraightLineAfterVmgDown Then
                If Not bTargsInPolar Then
                    ' The targets need KP lines, so lines from the current values are built first.
                    For j As Integer = 0 To 180
                        ' In computed mode the targets do not exist yet, so provisional KP lines
                        ' are built from the current row values to let the targets be computed.
                        ' The final KP lines and targets are rebuilt further down.
                        KP(j) = New clInterpLine(mInterpolationType)
                        ' x(0) and y(0) keep their default 0, which gives the same (0, 0) knot as
                        ' the final build.
                        Dim x(UBound(TWS) + 1), y(UBound(TWS) + 1) As Double
                        For k As Integer = 1 To TWS.Length
                            x(k) = TWS(k - 1) : y(k) = vals(k - 1)(j)
                        Next
                        KP(j).XYData(x, y)
                    Next
                    ' bPolarInitialized is raised only around this call so that
                    ' ComputeSplineUpDownTargets accepts the provisional KP lines.
                    bPolarInitialized = True
                    Dim bT As Boolean = ComputeSplineUpDownTargets(False, err)
                    bPolarInitialized = False
                    If Not bT Then err = Lang.Translation(148) & err : Return False
                End If
                For i As Integer = 0 To UBound(TWS)
                    Dim vmgDntwa As Double = DnTWATarget.Eval(TWS(i))
                    ' Rows whose downwind target lies beyond 170° are left as they are.
                    If vmgDntwa > 170 Then Continue For ' do nothing
                    Dim vmgDnbsp As Double = DnBSPTarget.Eval(TWS(i))

                    ' vals(i)(180) is the row's speed at 180°. Placed straight down at angle -π/2,
                    ' its point is (0, -speed).
                    Dim vmgDnvmg As Double = vals(i)(180)
                    Dim twaDnRad As Double = Angles.DegToRad(90 - vmgDntwa)
                    Dim twa180Radb As Double = -PI / 2

                    ' Points use x = speed * sin(TWA) and y = speed * cos(TWA), written as cos and
                    ' sin of 90° - TWA. Upwind is +y and 180° is straight down.
                    Dim ptVmg As New System.Drawing.PointF(CSng(vmgDnbsp * Cos(twaDnRad)), CSng(vmgDnbsp * Sin(twaDnRad)))
                    Dim pt180 As New System.Drawing.PointF(CSng(vmgDnvmg * Cos(twa180Radb)), CSng(vmgDnvmg * Sin(twa180Radb)))

                    ' This is the line y = a*x + b through both points. pt180.X is zero up to
                    ' float rounding, so the slope divides by the target point's x, which is
                    ' positive for target angles under 180°.
                    Dim a As Double = (ptVmg.Y - pt180.Y) / (ptVmg.X - pt180.X)
                    Dim b As Double = ptVmg.Y - a * ptVmg.X

                    For j As Integer = 0 To 180
                        If j <= vmgDntwa Then Continue For
                        Dim jRad As Double = Angles.DegToRad(90 - j)
                        ' For each angle j past the target, the ray at φ = 90° - j meets the line
                        ' where r*sin φ = a*r*cos φ + b, so r = b / (sin φ - a*cos φ). Example: a
                        ' target of 8 kn at 150° and 6 kn at 180° give points (4, -6.93) and (0,
                        ' -6), so a = -0.232 and b = -6. At 165°, r = -6 / (-0.966 + 0.060) ≈ 6.62
                        ' kn.
                        vals(i)(j) = b / (Sin(jRad) - a * Cos(jRad))
                    Next
                Next
            End If

            ' Final KP: each whole degree gets a line over TWS with the knot (0, 0) followed by
            ' each row's value at that degree. For example, wind speeds 6, 10 and 14 give x = 0,
            ' 6, 10, 14.
            For j As Integer = 0 To 180
                KP(j) = New clInterpLine(mInterpolationType)
                Dim bspPoints = New Double(UBound(TWS)) {}
                For i As Integer = 0 To UBound(TWS)
                    bspPoints(i) = vals(i)(j)
                Next
                Dim x(UBound(TWS) + 1), y(UBound(TWS) + 1) As Double
                x(0) = 0 : y(0) = 0
                For k As Integer = 1 To TWS.Length
                    x(k) = TWS(k - 1)
                    y(k) = bspPoints(k - 1)
                Next
                Dim ok As Boolean = KP(j).XYData(x, y)
            Next

            ' This is set before the computed targets are built, because that path refuses to run
            ' without it.
            bPolarInitialized = True

            If Not bTargsInPolar Then
                ' compute the upwind targets if they are not computed during the initialization phase
                If Not ComputeSplineUpDownTargets(False, err) Then
                    err = Lang.Translation(148) & err
                    Return False
                End If
            End If

            Return True

        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function
    '
    Private Sub FillTargetTable(ByVal dblVmgX() As Double, ByVal dblVmgY() As Double, ByVal dblVmg() As Double, ByRef newTable() As Double, ByRef newVmgTable() As Double)
        ' Extension of polar before upwind targets and after downwind targets
        Dim dvmg1(), dt1() As Double, d0, dPrev As Double
        ' Rebuilds one row's speed and VMG at every whole degree from the semi-polar points, which
        ' start at 0°. VMG is modelled by one two-point clSpline per interval between table
        ' angles. Between 60° and 120° the result is blended with a spline of speed itself, which
        ' is used alone at 90° where dividing VMG by cos cannot work. Results are rounded to two
        ' decimals.
        Dim targetpt1 As Double = 60
        Dim targetpt2 As Double = 180 - targetpt1
        Dim sp As New clSpline
        ' sp fits speed and sp2 fits VMG over all the points. sp2 only supplies central-difference
        ' slopes at interval ends, and sp supplies the speed in the blend zone.
        Dim ok As Boolean = sp.XYData(dblVmgX, dblVmgY)
        Dim sp2 As New clSpline
        ok = sp2.XYData(dblVmgX, dblVmg)
        ' twa between 0 and the first angle
        Dim vspl(UBound(dblVmgX) - 1) As clSpline
        vspl(0) = New clSpline
        Dim dvmg0 As Double = dblVmgX(1)
        Dim dt0 As Double = dblVmg(1)
        dvmg1 = {0, dvmg0}
        dt1 = {0, dt0}
        ' The first segment runs from 0° with VMG 0 to the first table angle. It is given
        ' 3*VMG/(2*angle) at its start and 0 at its end; for example, an angle of 30° with VMG 3
        ' gives 0.15.
        d0 = (3 * dt0) / (2 * dvmg0)
        ok = vspl(0).XYData(dvmg1, dt1, d0, 0)

        ' twa between the first and the second angle
        vspl(1) = New clSpline
        dvmg1 = {dvmg0, dblVmgX(2)}
        dt1 = {dt0, dblVmg(2)}
        ' This is the central difference (sp2(x+1) - sp2(x-1)) / 2 at the right end. The next
        ' segment reuses it at its left end, so neighbouring segments get the same value at their
        ' shared angle.
        d0 = (-sp2.Eval(dblVmgX(2) - 1) + sp2.Eval(dblVmgX(2) + 1)) / 2
        ok = vspl(1).XYData(dvmg1, dt1, 0, d0)
        ' intermediate zones
        If UBound(dblVmgX) - 3 >= 2 Then
            For i As Integer = 2 To UBound(dblVmgX) - 3
                vspl(i) = New clSpline
                dvmg1 = {dblVmgX(i), dblVmgX(i + 1)}
                dt1 = {dblVmg(i), dblVmg(i + 1)}
                dPrev = d0
                d0 = (-sp2.Eval(dblVmgX(i + 1) - 1) + sp2.Eval(dblVmgX(i + 1) + 1)) / 2
                ok = vspl(i).XYData(dvmg1, dt1, dPrev, d0)
            Next
        End If
        ' last zone, up to 180 degrees
        vspl(UBound(vspl)) = New clSpline
        ' The last segment runs from the second-to-last point to 180°, using the last point's
        ' speed, negated, as the VMG at 180°. The last table angle is therefore not a knot unless
        ' it is 180° itself. The segment gets 0 at its start and 3*(VMG180 - VMG)/(2*(180 -
        ' angle)) at its end.
        Dim dv As Double = dblVmgX(UBound(dblVmgX) - 1)
        Dim dt As Double = dblVmg(UBound(dblVmgX) - 1)
        dvmg1 = {dv, 180}
        dt1 = {dt, -dblVmgY(UBound(dblVmgY))}
        d0 = 3 * (-dblVmgY(UBound(dblVmgY)) - dt) / (2 * (180 - dv))
        vspl(UBound(vspl)).XYData(dvmg1, dt1, 0, d0)
        '
        vspl(UBound(vspl) - 1) = New clSpline
        ' The segment before it ends at the second-to-last point with 0 there, matching the 0
        ' given to the start of the last segment.
        dvmg1 = {dblVmgX(UBound(dblVmgX) - 2), dv}
        dt1 = {dblVmg(UBound(dblVmgX) - 2), dt}
        d0 = (-sp2.Eval(dblVmgX(UBound(dblVmgX) - 2) - 1) + sp2.Eval(dblVmgX(UBound(dblVmgX) - 2) + 1)) / 2
        ok = vspl(UBound(vspl) - 1).XYData(dvmg1, dt1, d0, 0)
        '
        ' Create the blending spline between targetpt1 and targetpt2
        Dim dSpprolo As New clSpline
        ' A 0-to-1 spline with 0 at both ends. It serves as the blend weight from 60° to 90° and
        ' is mirrored from 90° to 120°.
        Dim dprolo1() As Double = {0, 1}
        Dim dprolo2() As Double = {0, 1}
        ok = dSpprolo.XYData(dprolo1, dprolo2, 0, 0)
        '
        ReDim newTable(180)
        ReDim newVmgTable(180)
        Dim interv As Integer = 0
        For i As Integer = 0 To 180
            ' Advances to the segment whose right end is at or past i. This relies on the segments
            ' being in increasing angle order and the last one ending at 180°.
            Do While i > vspl(interv).X(UBound(vspl(interv).X))
                interv += 1
            Loop

            ' Outside 60° to 120°, the speed is |VMG / cos|; cos is never zero there.
            If i <= targetpt1 OrElse i >= targetpt2 Then
                newVmgTable(i) = vspl(interv).Eval(i)
                newTable(i) = Abs(newVmgTable(i) / Cos(Angles.DegToRad(i)))
            Else
                ' In the blend zone, the weight a grows toward 1 at 90°. For example, i = 75 uses
                ' a = dSpprolo(0.5) and newTable = a*sp(75) + (1 - a)*VMG(75)/cos 75°.
                Dim v0 As Double = sp.Eval(i)
                Dim v1 As Double
                If i <> 90 Then
                    v1 = vspl(interv).Eval(i) / Cos(Angles.DegToRad(i))
                Else
                    v1 = v0
                End If
                Dim a As Double
                If i = 90 Then
                    a = 1
                ElseIf i < 90 Then
                    a = dSpprolo.Eval((CDbl(i) - targetpt1) / (90 - targetpt1))
                Else
                    a = dSpprolo.Eval((targetpt2 - i) / (targetpt2 - 90))
                End If
                newTable(i) = a * v0 + (1 - a) * v1
                newVmgTable(i) = newTable(i) * Cos(Angles.DegToRad(i))
            End If
            ' The VMG is computed from the unrounded speed, and both are rounded afterwards.
            newTable(i) = Misc.MathRound(newTable(i), 2)
            newVmgTable(i) = Misc.MathRound(newVmgTable(i), 2)
        Next
    End Sub
    '
    ' Removes the vmg values that exceed the upwind target before and after it, and
    ' the ones that are below the downwind target before and after it.
    '
    Private Sub CorrectVmgBeyondTargets(ByVal twaUp As Double, ByVal twaUpLimit As Double, ByVal twaDnLimit As Double, ByVal twaDn As Double, ByRef bsp() As Double, ByRef vmg() As Double)
        ' Target and limit VMGs are read at CInt of each angle, which rounds half to even, so 40.5
        ' reads index 40.
        Dim vmgUp As Double = bsp(CInt(twaUp)) * Cos(twaUp * PI / 180)
        Dim vmgUpLimit As Double = bsp(CInt(twaUpLimit)) * Cos(twaUpLimit * PI / 180)
        Dim vmgDn As Double = bsp(CInt(twaDn)) * Cos(twaDn * PI / 180)
        Dim vmgDnLimit As Double = bsp(CInt(twaDnLimit)) * Cos(twaDnLimit * PI / 180)
        Dim v As Double
        Dim bBeforeUp As Boolean = False
        Dim bAfterUp As Boolean = False
        Dim bBeforeDn As Boolean = False
        Dim bAfterDn As Boolean = False
        Dim vmgLastAfterUp As Double
        Dim iLastAfterUp As Integer = 0
        Dim vmgFirstBeforeDn As Double
        Dim iFirstBeforeDn As Integer = 0
        ' A point counts as overshooting when its VMG is above 99% of the upwind target's, or more
        ' negative than 99% of the downwind target's. The rounded target and limit indices
        ' themselves are skipped. The last overshoot after the upwind target and the first one
        ' before the downwind target become the ends of the smoothing ranges.
        For i As Integer = 0 To 180
            v = bsp(i) * Cos(i * PI / 180)
            If i < twaUp AndAlso i <> CInt(twaUp) AndAlso v > vmgUp * 0.99 Then bBeforeUp = True
            If i > twaUp AndAlso i <> CInt(twaUp) AndAlso i < twaUpLimit AndAlso i <> CInt(twaUpLimit) AndAlso v > vmgUp * 0.99 Then
                bAfterUp = True
                If i > iLastAfterUp Then
                    iLastAfterUp = i
                    vmgLastAfterUp = v
                End If
            End If
            If i > twaDnLimit AndAlso i <> CInt(twaDnLimit) AndAlso i < twaDn AndAlso i <> CInt(twaDn) AndAlso v < vmgDn * 0.99 Then
                bBeforeDn = True
                If iFirstBeforeDn = 0 Then
                    iFirstBeforeDn = i
                    vmgFirstBeforeDn = v
                End If
            End If
            If i > twaDn AndAlso i <> CInt(twaDn) AndAlso v < vmgDn * 0.99 Then bAfterDn = True
        Next
        ' Each flagged range is replaced by a SmoothStep curve between fixed end VMGs, and the
        ' speed is recovered as VMG / cos. On the downwind side Abs is applied because cos is
        ' negative there.
        If bBeforeUp Then
            For i As Integer = 0 To CInt(twaUp) - 1
                vmg(i) = SmoothStep(i, 0, CInt(twaUp), 0, vmgUp)
                bsp(i) = vmg(i) / Cos(i * PI / 180)
            Next
        End If
        If bAfterUp Then
            For i As Integer = CInt(twaUp) + 1 To iLastAfterUp
                vmg(i) = SmoothStep(i, CInt(twaUp), iLastAfterUp, vmgUp, vmgLastAfterUp)
                bsp(i) = vmg(i) / Cos(i * PI / 180)
            Next
        End If
        If bBeforeDn Then
            For i As Integer = iFirstBeforeDn To CInt(twaDn) - 1
                vmg(i) = SmoothStep(i, iFirstBeforeDn, CInt(twaDn), vmgFirstBeforeDn, vmgDn)
                bsp(i) = Abs(vmg(i) / Cos(i * PI / 180))
            Next
        End If
        If bAfterDn Then
            For i As Integer = CInt(twaDn) + 1 To 180
                ' The end value -bsp(180) is read on each pass, but bsp(180) is only rewritten on
                ' the last pass, so every pass uses the original speed at 180°.
                vmg(i) = SmoothStep(i, CInt(twaDn), 180, vmgDn, -bsp(180))
                bsp(i) = Abs(vmg(i) / Cos(i * PI / 180))
            Next
        End If
    End Sub
    '
    ' Smooth interpolation between (x0, y0) and (x1, y1)
    '
    Private Function SmoothStep(ByVal x As Double, ByVal x0 As Double, ByVal x1 As Double, ByVal y0 As Double, ByVal y1 As Double) As Double
        ' h = 2(t + 0.5)(t - 1)^2 = 2t^3 - 3t^2 + 1, so 1 - h = 3t^2 - 2t^3. The curve starts at
        ' y0 when t = 0 and ends at y1 when t = 1, with zero slope at both ends, and reaches the
        ' midpoint at t = 0.5. Equal x0 and x1 divide by zero and give NaN or infinity rather than
        ' an exception.
        Dim t As Double = (x - x0) / (x1 - x0)
        Dim h As Double = 2 * (t + 0.5) * (t - 1) * (t - 1)
        Return y0 + (1 - h) * (y1 - y0)
    End Function
    '
    ' Re-interpolates the polar around the targets when the vmg exceeds the targets values
    '
    Private Sub ReinterpolateAroundTargets(ByVal dblPathTWA() As Double, ByVal dblPathBSP() As Double, ByRef dblPolarBSP() As Double, ByRef dblPolarVMG() As Double)
        ' Path index 1 is taken as the upwind target and index 2 as the next point; UBound - 1 is
        ' the downwind target and UBound - 2 the point before it. The method looks for VMG above
        ' the upwind target's before it or up to the next point, and below the downwind target's
        ' after it or from the previous point on. If none is found the polar is left unchanged.
        ' Otherwise the offending side's points are replaced by evenly spaced points with linear
        ' speeds, and the whole row is re-interpolated.
        Dim nSteps As Integer = 4
        Dim iUpTarget As Integer = CInt(dblPathTWA(1))
        Dim iUpNext As Integer = CInt(dblPathTWA(2))
        Dim iDnTarget As Integer = CInt(dblPathTWA(UBound(dblPathTWA) - 1))
        Dim iDnPrev As Integer = CInt(dblPathTWA(UBound(dblPathTWA) - 2))
        Dim bspUp As Double = dblPolarBSP(iUpTarget)
        Dim bspUpNext As Double = dblPolarBSP(iUpNext)
        Dim bspDn As Double = dblPolarBSP(iDnTarget)
        Dim bspDnPrev As Double = dblPolarBSP(iDnPrev)
        Dim bsp180 As Double = dblPolarBSP(180)
        Dim vmgUp As Double = dblPolarBSP(iUpTarget) * Cos(iUpTarget * PI / 180)
        Dim vmgDn As Double = dblPolarBSP(iDnTarget) * Cos(iDnTarget * PI / 180)
        Dim vmg1 As Double = -1000
        Dim i1 As Integer = -1
        Dim bsp1 As Double
        Dim vmg2 As Double = -1000
        Dim i2 As Integer = -1
        Dim bsp2 As Double
        Dim vmg3 As Double = 1000
        Dim i3 As Integer = -1
        Dim bsp3 As Double
        Dim vmg4 As Double = 1000
        Dim i4 As Integer = -1
        Dim bsp4 As Double
        ' Because of the ElseIf chain, each angle falls into at most one of the four zones, and
        ' the extreme overshoot of each zone is recorded.
        For i As Integer = 0 To 180
            If i > 0 And i < iUpTarget Then
                If dblPolarVMG(i) > vmg1 And dblPolarVMG(i) > dblPolarVMG(iUpTarget) Then
                    vmg1 = dblPolarVMG(i)
                    bsp1 = dblPolarBSP(i)
                    i1 = i
                End If
            ElseIf i > iUpTarget And i < iUpNext Then
                If dblPolarVMG(i) > vmg2 And dblPolarVMG(i) > dblPolarVMG(iUpTarget) Then
                    vmg2 = dblPolarVMG(i)
                    bsp2 = dblPolarBSP(i)
                    i2 = i
                End If
            ElseIf i < 180 And i > iDnTarget Then
                If dblPolarVMG(i) < vmg3 And dblPolarVMG(i) < dblPolarVMG(iDnTarget) Then
                    vmg3 = dblPolarVMG(i)
                    bsp3 = dblPolarBSP(i)
                    i3 = i
                End If
            ElseIf i < iDnTarget And i > iDnPrev Then
                If dblPolarVMG(i) < vmg4 And dblPolarVMG(i) < dblPolarVMG(iDnTarget) Then
                    vmg4 = dblPolarVMG(i)
                    bsp4 = dblPolarBSP(i)
                    i4 = i
                End If
            End If
        Next
        If i1 < 0 And i2 < 0 And i3 < 0 And i4 < 0 Then Exit Sub

        ' The arrays are sized for the path plus four sets of nSteps points, then trimmed to idx
        ' once filled.
        Dim twaPts(UBound(dblPathTWA) + nSteps * 4) As Double
        Dim bspPts(UBound(dblPathBSP) + nSteps * 4) As Double
        Dim idx As Integer = -1
        If i1 >= 0 Or i2 >= 0 Then
            For k As Integer = 0 To nSteps - 1
                idx += 1
                ' Example with an upwind target of 40° and nSteps 4: angles 0, 10, 20 and 30 with
                ' speeds 0, 1/4, 1/2 and 3/4 of the target speed, then 40° itself, then three
                ' points toward the next path angle.
                twaPts(idx) = CInt(k * iUpTarget / nSteps)
                bspPts(idx) = k * bspUp / nSteps
            Next
            idx += 1
            twaPts(idx) = iUpTarget
            bspPts(idx) = bspUp
            For k As Integer = 1 To nSteps - 1
                idx += 1
                twaPts(idx) = iUpTarget + k * (iUpNext - iUpTarget) / nSteps
                bspPts(idx) = bspUp + k * (bspUpNext - bspUp) / nSteps
            Next
            idx += 1
            twaPts(idx) = iUpNext
            bspPts(idx) = dblPolarBSP(iUpNext)
        Else
            ' Without an upwind overshoot, the first three path points are kept as they are.
            For k As Integer = 0 To 2
                idx += 1
                twaPts(idx) = dblPathTWA(k)
                bspPts(idx) = dblPathBSP(k)
            Next
        End If
        If UBound(twaPts) > 5 Then
            ' Path points 3 to UBound - 3 are copied unchanged.
            For k As Integer = 3 To UBound(dblPathTWA) - 3
                idx += 1
                twaPts(idx) = dblPathTWA(k)
                bspPts(idx) = dblPathBSP(k)
            Next
        End If
        If i3 >= 0 Or i4 >= 0 Then
            ' Downwind side: nSteps + 1 points from the previous point to the target, then nSteps
            ' - 1 points toward 180°, then 180° with the path's last speed.
            For k As Integer = 0 To nSteps
                idx += 1
                twaPts(idx) = iDnPrev + k * (iDnTarget - iDnPrev) / nSteps
                bspPts(idx) = bspDnPrev + k * (bspDn - bspDnPrev) / nSteps
            Next
            For k As Integer = 1 To nSteps - 1
                idx += 1
                twaPts(idx) = iDnTarget + k * (180 - iDnTarget) / nSteps
                bspPts(idx) = bspDn + k * (bsp180 - bspDn) / nSteps
            Next
            idx += 1
            twaPts(idx) = 180
            bspPts(idx) = dblPathBSP(UBound(dblPathBSP))
        Else
            ' Without a downwind overshoot, the last three path points are kept as they are.
            For k As Integer = UBound(dblPathTWA) - 2 To UBound(dblPathTWA)
                idx += 1
                twaPts(idx) = dblPathTWA(k)
                bspPts(idx) = dblPathBSP(k)
            Next
        End If
        ReDim Preserve twaPts(idx)
        ReDim Preserve bspPts(idx)
        Dim interp As New clInterpLine(mInterpolationType)
        Dim ok As Boolean = interp.XYData(twaPts, bspPts)
        ' Both arrays are overwritten for every degree, with VMG recomputed from the new speed.
        For i As Integer = 0 To 180
            dblPolarBSP(i) = interp.Eval(i)
            dblPolarVMG(i) = dblPolarBSP(i) * Cos(i * PI / 180)
        Next
    End Sub
    '
    ' Returns the value of the polar for the TWS and TWA arguments.
    '
    ' N.B TWS can be superior to the values contained in the table.
    '
    Function Eval(ByVal dblTWS As Double, ByVal dblTWA As Double) As Double
        ' if the TWS is below 0 we assume it is equal to 0, and if the TWS
        ' is above the max TWS for extrapolation, we assume that the TWS is equal to this max
        ' value

        If dblTWS < 0 Then dblTWS = 0
        ' The cap applies only when it is enabled; otherwise a TWS beyond the table goes to the KP
        ' lines unchanged.
        If mbHasMaxTWSForExtrapolation = True AndAlso dblTWS > mdblMaxTWSForExtrapolation Then dblTWS = mdblMaxTWSForExtrapolation

        ' Angles outside 0° to 180° are clamped, not mirrored, so -20° evaluates as 0°.
        Dim dblAngle As Double = Min(Max(dblTWA, 0), 180)
        ' if the angle is an integer then the spline coefficients have been solved !
        If dblAngle = Math.Floor(dblAngle) Then Return KP(CInt(dblAngle)).Eval(dblTWS)

        Dim valb As Double, vala As Double
        ' compute the value of the polar
        valb = KP(CInt(Math.Floor(dblAngle))).Eval(dblTWS)
        vala = KP(CInt(Math.Ceiling(dblAngle))).Eval(dblTWS)
        ' interpolate from TWA
        Dim dblRatio As Double = dblAngle - Math.Floor(dblAngle)
        Return valb * (1 - dblRatio) + dblRatio * vala
    End Function
    '
    Public Function LinearInterpolation(ByVal dblTWS As Double, ByVal dblTWA As Double, ByRef err As String) As Double
        ' Bilinear interpolation in the raw table, independent of KP. It finds the TWS interval
        ' and the TWA interval that contain the point, interpolates along TWA in both bracketing
        ' rows, then along TWS. Any error, including out-of-range input, comes back through err
        ' with NaN.
        Try
            err = ""
            If dblTWS < TWS()(0) Then Throw New Exception(Lang.Translation(151) & CStr(TWS()(0)))
            If dblTWS > TWS()(UBound(TWS)) Then Throw New Exception(Lang.Translation(152) & CStr(TWS()(UBound(TWS))))
            Dim int_TWS(1) As Integer, int_TWA(1) As Integer
            For i As Integer = 1 To UBound(TWS())
                ' The last interval that contains the TWS is kept. A TWS equal to an inner table
                ' value therefore uses the interval above it, and one equal to TWS(0) uses
                ' interval 1.
                If dblTWS >= TWS()(i - 1) And dblTWS <= TWS()(i) Then int_TWS(0) = i
            Next
            ' The angle row of the upper TWS is used for both rows, so the rows are assumed to
            ' share their angles. This local TWAarr hides the property of the same name.
            Dim TWAarr() As Double = Me.TWA(TWS()(int_TWS(0)))
            ' The TWA must be strictly above the first angle, because the interval search below
            ' uses a strict lower bound.
            If dblTWA <= TWAarr(0) Then Throw New Exception(Lang.Translation(153) & CStr(TWAarr(0)))
            If dblTWA > TWAarr(UBound(TWAarr)) Then Throw New Exception(Lang.Translation(154) & CStr(TWAarr(UBound(TWAarr))))
            For i As Integer = 1 To UBound(TWAarr)
                If dblTWA > TWAarr(i - 1) And dblTWA <= TWAarr(i) Then int_TWA(0) = i
            Next

            ' get values to interpolate for BSP
            Dim val11 As Double = Value(TWS()(int_TWS(0) - 1), TWAarr(int_TWA(0) - 1))
            Dim val21 As Double = Value(TWS()(int_TWS(0)), TWAarr(int_TWA(0) - 1))
            Dim val22 As Double = Value(TWS()(int_TWS(0)), TWAarr(int_TWA(0)))
            Dim val12 As Double = Value(TWS()(int_TWS(0) - 1), TWAarr(int_TWA(0)))

            ' Example: TWS 9 lies between 8 and 10, and TWA 50 between 45 and 52. r1 and r2 are
            ' the TWS-8 and TWS-10 values taken 5/7 of the way from 45° to 52°, and the result is
            ' r1 + (r2 - r1)*0.5.
            Dim r1 As Double = val11 + (val12 - val11) * (dblTWA - TWAarr(int_TWA(0) - 1)) / (TWAarr(int_TWA(0)) - TWAarr(int_TWA(0) - 1))
            Dim r2 As Double = val21 + (val22 - val21) * (dblTWA - TWAarr(int_TWA(0) - 1)) / (TWAarr(int_TWA(0)) - TWAarr(int_TWA(0) - 1))
            Return r1 + (r2 - r1) * (dblTWS - TWS()(int_TWS(0) - 1)) / (TWS()(int_TWS(0)) - TWS()(int_TWS(0) - 1))
        Catch ex As Exception
            err = ex.Message
            Return Double.NaN
        End Try
    End Function
    '
    ' this function returns an AWA table where values are the same than the original bsp table
    '
    Function GetAWATable(ByRef err As String) As clPolar
        ' Builds a new polar over the same TWS and TWA grid that is not initialized. Each cell
        ' holds the apparent wind angle from WindCalculation.GetAWA for that TWA, TWS and table
        ' speed, rounded to whole degrees. The new polar is always RadialBasis, and Loaded is not
        ' checked first. Nothing comes back when FillFromTable fails.
        err = ""
        Dim resPolar As New clPolar(InterpolationTypeEnum.RadialBasis)
        Dim awa_arr(UBound(KM.TWS), UBound(KM.TWAi(0))) As Double
        Dim val As Double
        For i As Integer = 0 To UBound(KM.TWS)
            For j As Integer = 0 To UBound(KM.TWAi(0))
                val = Misc.MathRound(WindCalculation.GetAWA(TWAarr(i, j), TWS(i), ValueArr(i, j)), 0)
                awa_arr(i, j) = val
            Next
        Next
        Dim bb As Boolean = resPolar.KM.FillFromTable(TWS, UBound(KM.TWAi(0)) + 1, TWAarr, awa_arr, err)
        If bb = True Then Return resPolar Else Return Nothing
    End Function

    '
    Function GetTWSDeriv(ByVal dblTWS As Double, ByVal dblTWA As Double) As Double
        ' safety checks
        Dim twal As Double = Math.Floor(Math.Abs(dblTWA))
        ' Derivative of the value with respect to TWS, taken from the KP lines. Negative TWS is
        ' taken as 0. Above an enabled cap the result is 0, since Eval holds the value flat there.
        If dblTWS < 0 Then dblTWS = 0
        If mbHasMaxTWSForExtrapolation = True AndAlso dblTWS > mdblMaxTWSForExtrapolation Then Return 0

        ' A whole-degree angle uses one line's derivative. Any other angle mixes the derivatives
        ' of its two neighbouring lines linearly, as Eval does with values.
        If twal = dblTWA Then
            Return KP(CInt(dblTWA)).EvalDeriv(dblTWS)
        End If

        While twal < 0 : twal += 1 : End While
        While twal > 180 : twal -= 1 : End While

        ' At 180° the upper neighbour is 180 itself.
        Dim twah As Double = Math.Min(twal + 1, 180)
        '
        Dim d0 As Double = KP(CInt(twal)).EvalDeriv(dblTWS)
        Dim d1 As Double = KP(CInt(twah)).EvalDeriv(dblTWS)
        Return d0 * (1 - (dblTWA - twal)) + (dblTWA - twal) * d1
    End Function
    '
    Function GetTWADeriv(ByVal dblTWS As Double, ByVal dblTWA As Double) As Double
        ' safety checks
        Dim twal As Double = Math.Floor(Math.Abs(dblTWA))
        ' Derivative with respect to TWA, per degree. Inside 2° to 178°, the five-point stencil
        ' (f(θ-2) - 8f(θ-1) + 8f(θ+1) - f(θ+2)) / 12 is taken at the floor angle θ and returned
        ' without mixing with the next degree.
        While twal < 0 : twal += 1 : End While
        While twal > 180 : twal -= 1 : End While
        '
        Dim twah As Double = Math.Min(twal + 1, 180)
        If dblTWS < 0 Then dblTWS = 0
        ' TWS is clamped as in Eval, so above an enabled cap the angle derivative is taken at the
        ' cap.
        If mbHasMaxTWSForExtrapolation = True AndAlso dblTWS > mdblMaxTWSForExtrapolation Then dblTWS = mdblMaxTWSForExtrapolation

        ' if twal = 0, we compute half the derivate and if twal = 180, we compute the right part
        Dim dl As Double, dh As Double
        If twal >= 2 And twal <= 178 Then
            Dim v0 As Double = KP(CInt(twal - 2)).Eval(dblTWS)
            Dim v1 As Double = KP(CInt(twal - 1)).Eval(dblTWS)
            Dim v2 As Double = KP(CInt(twal + 1)).Eval(dblTWS)
            Dim v3 As Double = KP(CInt(twal + 2)).Eval(dblTWS)
            Return (v0 - 8 * v1 + 8 * v2 - v3) / 12
        Else
            ' Near the ends, one-sided differences are used. TWA 1.4 has floor 1, giving KP(1) -
            ' KP(0), but its ceiling 2 is inside the stencil range, so the stencil at 2° is
            ' returned. TWA 179.3 mixes KP(180) - KP(179) with itself.
            If twal <= 1 Then
                dl = KP(1).Eval(dblTWS) - KP(0).Eval(dblTWS)
            ElseIf twal >= 179 Then
                dl = KP(180).Eval(dblTWS) - KP(179).Eval(dblTWS)
            End If

            If twah >= 2 And twah <= 178 Then
                Dim v0 As Double = KP(CInt(twah - 2)).Eval(dblTWS)
                Dim v1 As Double = KP(CInt(twah - 1)).Eval(dblTWS)
                Dim v2 As Double = KP(CInt(twah + 1)).Eval(dblTWS)
                Dim v3 As Double = KP(CInt(twah + 2)).Eval(dblTWS)
                Return (v0 - 8 * v1 + 8 * v2 - v3) / 12
            Else
                If twah <= 1 Then
                    dh = KP(1).Eval(dblTWS) - KP(0).Eval(dblTWS)
                ElseIf twah >= 179 Then
                    dh = KP(180).Eval(dblTWS) - KP(179).Eval(dblTWS)
                End If
            End If
        End If


        Return dl * (1 - (dblTWA - twal)) + (dblTWA - twal) * dh
    End Function
    '
    Function FillFromTable(ByVal tws_values() As Double, ByVal NumTWA As Integer, ByVal twa_table(,) As Double, ByVal values_table(,) As Double, ByRef err As String) As Boolean
        ' Fills the raw table only; Eval and the derivatives reflect it only after Initialize runs
        ' again.
        Return KM.FillFromTable(tws_values, NumTWA, twa_table, values_table, err)
    End Function
    '
    Sub DEBUG_OutputToFile(ByVal fileName As String)
        ' After a translated header, writes three tab-separated lines per TWS: the TWS and its
        ' angles, the speeds, and the VMGs, each rounded. It overwrites the file and then opens it
        ' through modUtilities.OpenExcel. A cell that throws is dropped from all three lines, so
        ' the cells after it shift left.
        Dim debugstr As String = Lang.Translation(155) & vbCrLf
        For i As Integer = 0 To UBound(KM.TWS)
            Dim tws_ As Double = KM.TWS(i)
            Dim angles_ As String = CStr(tws_) & vbTab : Dim bsp As String = vbTab : Dim vmg As String = vbTab
            For j As Integer = 0 To UBound(KM.TWAi(0))
                Try
                    Dim twa_ As Double = KM.TWAi(i)(j)
                    Dim bsp_ As Double = KM.Value(tws_, twa_)
                    Dim vmg_ As Double = bsp_ * Cos(Angles.DegToRad(twa_))
                    angles_ &= vbTab & CStr(Misc.MathRound(twa_, 1))
                    bsp &= vbTab & CStr(Misc.MathRound(bsp_, 2))
                    vmg &= vbTab & CStr(Misc.MathRound(vmg_, 2))
                Catch ex As Exception

                End Try
            Next
            debugstr &= vbCrLf & angles_ & vbCrLf & bsp & vbCrLf & vmg & vbCrLf

        Next
        My.Computer.FileSystem.WriteAllText(fileName, debugstr, False)
        modUtilities.OpenExcel(fileName)
    End Sub
    '
    Function ReadFileSailingPerformance(ByVal FilePath As String, ByRef vmgConstraintError As String, ByRef err As String) As Boolean
        ' SailingPerformance and Expedition files go through the same reader with the flag False,
        ' and Deckman files with True.
        Return KM.ReadFileDeckmanExpedition(FilePath, False, iUp, iDn, iNumTWA, vmgConstraintError, err)
    End Function
    '
    Function ReadFileDeckman(ByVal FilePath As String, ByRef vmgConstraintError As String, ByRef err As String) As Boolean
        Return KM.ReadFileDeckmanExpedition(FilePath, True, iUp, iDn, iNumTWA, vmgConstraintError, err)
    End Function
    '
    Function ReadFileExpedition(ByVal FilePath As String, ByRef vmgConstraintError As String, ByRef err As String) As Boolean
        Return KM.ReadFileDeckmanExpedition(FilePath, False, iUp, iDn, iNumTWA, vmgConstraintError, err)
    End Function
    '
    Function ReadAdrenaSettings(ByVal FilePath As String, ByRef FieldSep As String, ByRef dblTWS_BIN() As Double, ByRef dblTWA_BIN() As Double, ByRef bFirstRowIsTWA As Boolean, ByRef bTWS_Asc As Boolean, ByRef bTWA_Asc As Boolean, ByRef err As String) As Boolean
        Return KM.ReadAdrenaSettings(FilePath, FieldSep, dblTWS_BIN, dblTWA_BIN, bFirstRowIsTWA, bTWS_Asc, bTWA_Asc, err)
    End Function
    '
    Function ReadFileAdrena(ByVal FilePath As String, ByRef err As String) As Boolean
        ' Goes through the generic reader with no separator, bins or orientation flags, exactly
        ' like the short ReadPolarFile overload.
        Return ReadPolarFile(FilePath, Nothing, Nothing, Nothing, False, False, False, err)
    End Function
    '
    Private Function ReadFileOther(ByVal FilePath As String, ByVal FieldSep As String, ByVal dblTWS_BIN() As Double, ByVal dblTWA_BIN() As Double, ByVal bFirstRowIsTWA As Boolean, ByVal bTWS_Asc As Boolean, ByVal bTWA_Asc As Boolean, ByRef err As String) As Boolean
        Return KM.ReadFileOther(FilePath, FieldSep, dblTWS_BIN, dblTWA_BIN, bFirstRowIsTWA, bTWS_Asc, bTWA_Asc, err)
    End Function
    '
    Function ReadPolarFile(ByVal FilePath As String, ByRef err As String) As Boolean
        Return ReadPolarFile(FilePath, Nothing, Nothing, Nothing, False, False, False, err)
    End Function
    '
    Function ReadPolarFile(ByVal FilePath As String, ByRef SeperatorField As String, ByRef dblTWS_BIN() As Double, ByRef dblTWA_BIN() As Double, ByRef bFirstRowIsTWA As Boolean, ByRef bTWS_Asc As Boolean, ByRef bTWA_Asc As Boolean, ByRef err As String) As Boolean
        '
        Return KM.ReadFileOther(FilePath, SeperatorField, dblTWS_BIN, dblTWA_BIN, bFirstRowIsTWA, bTWS_Asc, bTWA_Asc, err)
    End Function
    '
    Sub AddTWS_BeforeInitialize(ByVal tws_ As Double)
        ' Changes the table only; KP reflects the change after the next Initialize.
        KM.AddTWS_BeforeInitialize(tws_)
    End Sub
    '
    Sub RemoveTWS_BeforeInitialize(ByVal tws_ As Double)
        KM.RemoveTWS_BeforeInitialize(tws_)
    End Sub
    '
    Function FromORCText(ByVal str As String, ByRef bTargsInPolar As Boolean, ByRef err As String) As Object
        Return KM.FromORCText(str, bTargsInPolar, err)
    End Function
    '
    Function FromVPPText(ByVal str As String, ByRef bTargsInPolar As Boolean, ByRef err As String) As Object
        Return KM.FromVPPText(str, bTargsInPolar, err)
    End Function
    '
    Function SaveAsSailingPerformancePolar(ByVal filename As String, ByRef err As String) As Boolean
        ' Exports a text table with one row per TWS. Each row holds the upwind target angle and
        ' speed, the speed at each kept table angle, the downwind target angle and speed, and the
        ' speed at 180°. The export needs the target lines and KP; if they are missing, the
        ' resulting exception message lands in err.
        Try
            err = ""
            ' The kept angles are those of row 0 from 3° past the widest upwind target angle to 3°
            ' short of the narrowest downwind one. For example, targets of 44.2° and 152° keep the
            ' angles from 47.2° to 149°.
            Dim upact As Double = 0, dnact As Double = 181
            For i As Integer = 0 To UBound(TWS)
                Dim val As Double = Me.UpTWATarget.Eval(TWS(i))
                If val > upact Then upact = val

                val = Me.DnTWATarget.Eval(TWS(i))
                If val < dnact Then dnact = val
            Next

            Dim act As New List(Of Double)
            For i As Integer = 0 To UBound(Me.TWA(TWS(0)))
                If TWA(TWS(0))(i) < upact + 3 Then Continue For
                If TWA(TWS(0))(i) > dnact - 3 Then Continue For
                act.Add(TWA(TWS(0))(i))
            Next

            Dim angles_() As Double = act.ToArray
            ' The header holds a numbered column pair for each kept angle, between the translated
            ' fixed parts.
            Dim s As String = Lang.Translation(8205)
            Dim count As Integer = 0
            For i As Integer = 0 To UBound(angles_)
                count += 1
                s &= Lang.Translation(8230) & CStr(count) & Lang.Translation(8239) & CStr(count)
            Next
            s &= Lang.Translation(156)

            For i As Integer = 0 To UBound(TWS)
                s &= vbCrLf
                s &= CStr(TWS(i))
                Dim vmgup As Double = Me.UpTWATarget.Eval(TWS(i))
                Dim bsup As Double = Me.UpBSPTarget.Eval(TWS(i))
                Dim vmgdn As Double = Me.DnTWATarget.Eval(TWS(i))
                Dim bsdn As Double = Me.DnBSPTarget.Eval(TWS(i))

                ' Math.Round rounds half to even by default, so 6.125 becomes 6.12.
                s &= vbTab & CStr(Math.Round(vmgup, 1)) & vbTab & CStr(Math.Round(bsup, 2))

                For j As Integer = 0 To UBound(angles_)
                    s &= vbTab & CStr(Math.Round(angles_(j), 1)) & vbTab & CStr(Math.Round(Me.Eval(TWS(i), angles_(j)), 2))
                Next

                s &= vbTab & CStr(Math.Round(vmgdn, 1)) & vbTab & CStr(Math.Round(bsdn, 2))

                s &= vbTab & CStr(Math.Round(Me.Eval(TWS(i), 180), 2))
            Next

            My.Computer.FileSystem.WriteAllText(filename, s, False)

            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function
    '
    ' Returns the TWS for which the apparent wind speed at the upwind vmg target equals aws (-1 if not found)
    '
    Public Function FindTwsForAwsAtVmgUp(ByVal aws As Double) As Double
        Try
            ' Bisection over TWS along the upwind target. The bracket starts at TWS 0, where AWS
            ' is taken as 0, and at the last table TWS, on the assumption that AWS rises with TWS.
            ' Any exception, such as missing target lines, returns -1.
            Dim twsLow As Double = 0
            Dim twsHigh As Double = TWS(UBound(TWS))
            Dim twaLow As Double = 0
            Dim twaHigh As Double = UpTWATarget.Eval(twsHigh)
            Dim awsLow As Double = 0
            Dim awsHigh As Double = WindCalculation.GetAWS(twaHigh, twsHigh, UpBSPTarget.Eval(twsHigh))
            ' When the wanted AWS lies above the bracket, the top is raised by 1 TWS unit at a
            ' time and the previous top becomes the bottom. Once the top's AWS passes 70, the
            ' search gives up with -1.
            If aws > awsHigh Then
                ' extend the search range beyond the last TWS of the polar
                Do While aws > awsHigh AndAlso awsHigh < 70
                    twsLow = twsHigh
                    twaLow = twaHigh
                    awsLow = awsHigh
                    twsHigh += 1
                    twaHigh = UpTWATarget.Eval(twsHigh)
                    awsHigh = WindCalculation.GetAWS(twaHigh, twsHigh, UpBSPTarget.Eval(twsHigh))
                Loop
                If awsHigh > 70 Then Return -1
            End If
            ' dichotomy between the low and high TWS
            Do While Abs(awsHigh - awsLow) > 0.05
                Dim twsMid As Double = (twsLow + twsHigh) / 2
                Dim twaMid As Double = UpTWATarget.Eval(twsMid)
                Dim awsMid As Double = WindCalculation.GetAWS(twaMid, twsMid, UpBSPTarget.Eval(twsMid))
                If awsMid < aws Then
                    twsLow = twsMid
                    twaLow = twaMid
                    awsLow = awsMid
                Else
                    twsHigh = twsMid
                    twaHigh = twaMid
                    awsHigh = awsMid
                End If
                If Abs(awsLow - aws) < 0.05 Then Return twsLow
                If Abs(awsHigh - aws) < 0.05 Then Return twsHigh
            Loop
            ' Returns the midpoint of the final bracket.
            Return (twsLow + twsHigh) / 2
        Catch ex As Exception
            Return -1
        End Try
    End Function

End Class
End Namespace
