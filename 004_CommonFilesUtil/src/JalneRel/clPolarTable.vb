' Holds a table of values indexed by wind speed rows (TWS), where each row has its own list of
' angles (TWA) and matching values, and loads it from several text layouts. Tab-separated
' angle/value text goes through one private parser. That parser finds the first all-numeric row,
' reads the pairs, fills zero-speed gaps at both ends of each row and checks that the best upwind
' and downwind columns agree across rows. Two other readers rewrite their input into that text
' before parsing, while inputs without targets go straight to FillFromTable. The loaders keep the
' jagged arrays, the rectangular copies and both index dictionaries in step, and Value, TWA and
' TWAi map exact speed and angle numbers to positions through the dictionaries.
Namespace JalneRel
''' <summary>
''' Rows are indexed by position in m_adblTWS; m_adblTWA(i) and m_adblValues(i) hold the angles and
''' values of row i, so all three must keep the same row count.
''' </summary>
Public Class clPolarTable
 ''' <summary>
 ''' Wind speed of each row, in load order; lookups by speed go through m_dicTWSIndex rather than a
 ''' search of this array.
 ''' </summary>
 Private m_adblTWS() As Double = Nothing
 ''' <summary>
 ''' Jagged per-row angles; each row may carry its own angles, which is why angle lookups are keyed
 ''' per speed.
 ''' </summary>
 Private m_adblTWA()() As Double = Nothing
 ''' <summary>
 ''' Rectangular copy of m_adblTWA exposed by TWATable; its column count is taken from row 0, so
 ''' rows are expected to have equal lengths.
 ''' </summary>
 Private m_adblTWATable(,) As Double = Nothing

 ''' <summary>
 ''' Per-row values, paired index for index with m_adblTWA.
 ''' </summary>
 Private m_adblValues()() As Double = Nothing
 ''' <summary>
 ''' Rectangular copy of m_adblValues returned by ValueTable, rebuilt whenever the jagged arrays
 ''' change.
 ''' </summary>
 Private m_adblValueTable(,) As Double = Nothing

 ''' <summary>
 ''' Maps an exact wind speed to its row; on duplicate speeds FillFromTable keeps the first row,
 ''' while the text parser and ReadFileTable fail the load.
 ''' </summary>
 Private m_dicTWSIndex As Dictionary(Of Double, Integer) = New Dictionary(Of Double, Integer)
 ''' <summary>
 ''' Maps the text key speed &amp; "_" &amp; angle, e.g. "10_52" for speed 10 and angle 52, to the
 ''' column holding that angle in that speed's row; keys are built with the same Double-to-String
 ''' conversion when stored and when looked up.
 ''' </summary>
 Private m_dicTWAIndex As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
 Public bLoaded As Boolean = False 'solo qui da reinizializzare quando si parte

 ''' <summary>
 ''' Copies every field into a new instance. Array.Clone is shallow, so the jagged fields get new
 ''' outer arrays that still point at the same row arrays, while the rectangular tables hold Doubles
 ''' and so are fully copied. The dictionaries are filled entry by entry into the new instance's own
 ''' dictionaries and are not shared.
 ''' </summary>
 Public Function Clone() As clPolarTable

  Dim PolarTable As New clPolarTable

  If Not IsNothing(Me.m_adblTWS) Then PolarTable.m_adblTWS = Me.m_adblTWS.Clone
  If Not IsNothing(Me.m_adblTWA) Then PolarTable.m_adblTWA = Me.m_adblTWA.Clone
  If Not IsNothing(Me.m_adblTWATable) Then PolarTable.m_adblTWATable = Me.m_adblTWATable.Clone

  If Not IsNothing(Me.m_adblValues) Then
   PolarTable.m_adblValues = Me.m_adblValues.Clone
  End If
  If Not IsNothing(Me.m_adblValueTable) Then PolarTable.m_adblValueTable = Me.m_adblValueTable.Clone

  If Me.m_dicTWSIndex.Count > 0 Then
   For Each dblTws As Double In Me.m_dicTWSIndex.Keys
    PolarTable.m_dicTWSIndex.Add(dblTws, Me.m_dicTWSIndex(dblTws))
   Next
  End If
  If Me.m_dicTWAIndex.Count > 0 Then
   For Each str As String In Me.m_dicTWAIndex.Keys
    PolarTable.m_dicTWAIndex.Add(str, Me.m_dicTWAIndex(str))
   Next
  End If

  PolarTable.bLoaded = Me.bLoaded

  Return PolarTable
 End Function

 ''' <summary>
 ''' Drops all data and replaces the dictionaries with new empty ones. FillFromTable and the text
 ''' parser call it before filling; ReadFileTable and the row insert/remove methods do not.
 ''' </summary>
 Public Sub Reset()
  Me.m_adblTWS = Nothing
  Me.m_adblValues = Nothing
  Me.m_adblValueTable = Nothing
  Me.m_adblTWA = Nothing
  Me.m_adblTWATable = Nothing
  Me.bLoaded = False
  m_dicTWSIndex = New Dictionary(Of Double, Integer)
  m_dicTWAIndex = New Dictionary(Of String, Integer)
 End Sub
 Public ReadOnly Property TWS() As Double()
  Get
   Return m_adblTWS
  End Get
 End Property

 ''' <summary>
 ''' Default property: the angle row for an exact wind speed, or Nothing when that speed was never
 ''' loaded; speeds between rows are not interpolated.
 ''' </summary>
 Default Public ReadOnly Property TWA(ByVal tws As Double) As Double()
  Get
   If Not m_dicTWSIndex.ContainsKey(tws) Then Return Nothing
   Return Me.TWAi(m_dicTWSIndex(tws))
  End Get
 End Property

 ''' <summary>
 ''' Returns the stored row array itself, so changing its elements changes m_adblTWA but not
 ''' TWATable; an index out of range or an unloaded table gives Nothing through the Catch.
 ''' </summary>
 Public ReadOnly Property TWAi(ByVal iTWS As Integer) As Double()
  Get
   Try : Return m_adblTWA(iTWS) : Catch ex As Exception : Return Nothing : End Try
  End Get
 End Property

 ''' <summary>
 ''' Returns the stored array itself.
 ''' </summary>
 Public ReadOnly Property TWATable() As Double(,)
  Get
   Return m_adblTWATable
  End Get
 End Property
 Public ReadOnly Property ValueTable() As Double(,)
  Get
   Return m_adblValueTable
  End Get
 End Property

 ''' <summary>
 ''' Exact-match lookup: both the speed and the speed/angle key must exist, otherwise NaN is
 ''' returned rather than an interpolated value. E.g. Value(10, 52) reads m_adblValues at the row of
 ''' 10 and the column stored under "10_52".
 ''' </summary>
 Public ReadOnly Property Value(ByVal tws As Double, ByVal twa As Double) As Double
  Get
   If Not m_dicTWSIndex.ContainsKey(tws) Then Return Double.NaN
   If Not m_dicTWAIndex.ContainsKey(tws & "_" & twa) Then Return Double.NaN
   Return m_adblValues(m_dicTWSIndex(tws))(m_dicTWAIndex(tws & "_" & twa))
  End Get
 End Property

 ''' <summary>
 ''' Loads rectangular input: row i of twa_table and values_table belongs to tws_values(i), and
 ''' NumTWA columns are read from each. Returns False with err set when an argument is missing or
 ''' the tables are smaller than these sizes imply; bLoaded becomes True only after every cell has
 ''' been copied.
 ''' </summary>
 Public Function FillFromTable(ByVal tws_values() As Double, ByVal NumTWA As Integer, ByVal twa_table(,) As Double,
  ByVal values_table(,) As Double, ByRef err As String) As Boolean
  ' Cleared before validation, so a rejected call leaves the instance marked not loaded even if it
  ' still holds data.
  bLoaded = False
  err = ""
  ' Fails when tws_values, twa_table or values_table is Nothing or NumTWA is zero or negative;
  ' Reset has not run yet, so the old arrays remain.
  If Not (Not IsNothing(tws_values) AndAlso NumTWA > 0 AndAlso Not IsNothing(twa_table)) OrElse
   IsNothing(values_table) Then
   err = "Bad values settings"
   Return False
  End If

  Me.Reset()

  Try
   ' Sizes follow tws_values: UBound gives the last index, so 3 speeds and NumTWA 5 produce 3 rows
   ' of 5 columns.
   m_adblTWS = New Double(UBound(tws_values)) {}
   m_adblTWA = New Double(UBound(tws_values))() {}
   m_adblTWATable = New Double(UBound(tws_values), NumTWA - 1) {}

   m_adblValues = New Double(UBound(tws_values))() {}
   m_adblValueTable = New Double(UBound(tws_values), NumTWA - 1) {}
   Dim i As Integer
   For i = 0 To UBound(tws_values)
    m_adblTWS(i) = tws_values(i)

    m_adblTWA(i) = New Double(NumTWA - 1) {}
    m_adblValues(i) = New Double(NumTWA - 1) {}
    ' A repeated speed keeps the row of its first occurrence, so Value and TWA can reach only that
    ' row.
    If Not m_dicTWSIndex.ContainsKey(tws_values(i)) Then m_dicTWSIndex.Add(tws_values(i), i)

    For j As Integer = 0 To NumTWA - 1
     ' Likewise a repeated angle within one row keeps its first column in the key dictionary.
     If Not m_dicTWAIndex.ContainsKey(tws_values(i) & "_" & twa_table(i, j)) Then m_dicTWAIndex.Add(tws_values(i) & "_" & twa_table(i, j), j)

     m_adblTWA(i)(j) = (twa_table(i, j))
     m_adblTWATable(i, j) = (twa_table(i, j))

     m_adblValues(i)(j) = (values_table(i, j))
     m_adblValueTable(i, j) = (values_table(i, j))
    Next
   Next
  Catch ex As Exception : err = ex.Message : Return False : End Try

  bLoaded = True
  Return True

 End Function

 ''' <summary>
 ''' Reads from a file number opened with the VB file functions, skipping empty lines; returns an
 ''' empty result at end of file and Nothing if LineInput throws.
 ''' </summary>
 Private Function NextLine(iFile As Integer) As String

  Dim sLine As String = ""

  Do While sLine = "" And Not EOF(iFile)
   Try : sLine = LineInput(iFile) : Catch ex As Exception : Return Nothing : End Try
  Loop
  Return sLine

 End Function

 ''' <summary>
 ''' Normalises a row to single-tab separators. Tabs and line feeds become CR, runs of CR collapse
 ''' to one, leading and trailing CRs are stripped and the rest turn back into tabs. E.g. vbTab
 ''' &amp; "10" &amp; vbTab &amp; vbTab &amp; "45" &amp; vbLf becomes "10" &amp; vbTab &amp; "45".
 ''' Empty cells therefore vanish and later cells shift left; spaces are kept, and any exception
 ''' returns an empty string.
 ''' </summary>
 Private Function CleanAndSplitLine(str As String) As String
  Try
   Select Case str
    Case ""
     Return ""
    Case Else

   End Select

   str = str.Replace(vbTab, vbCr)
   str = str.Replace(vbLf, vbCr)

   'remove double,triple,etc cr
   Do While str.Contains(vbCr & vbCr)
    str = str.Replace(vbCr & vbCr, vbCr)
   Loop
   If str = "" Then Return ""
   'remove cr before
   Do While Mid(str, 1, 1) = vbCr
    str = Mid(str, 2)
   Loop
   If str = "" Then Return ""
   'remove cr after
   Do While Mid(str, str.Length) = vbCr
    str = Mid(str, 1, str.Length - 1)
   Loop
   If str = "" Then Return ""

   Return str.Replace(vbCr, vbTab)

  Catch ex As Exception : Return "" : End Try

 End Function

 ''' <summary>
 ''' Reads the whole file, turns CRLF into LF and hands the text to the parser below. A missing file
 ''' or a read error returns False with err set and leaves the table untouched. bDeckman picks the
 ''' pair order: value then angle when True, angle then value when False.
 ''' </summary>
 Public Function ReadFileDeckmanExpedition(FilePath As String, bDeckman As Boolean,
  ByRef iVMGUp As Integer, ByRef iVMGDn As Integer, ByRef iNumTwa As Integer, ByRef vmgConstraintError As String, ByRef err As String) As Boolean

  If Not System.IO.File.Exists(FilePath) Then
   err = "Unable to locate Deckman Expedition file."
   Return False
  End If

  Dim sFileContents As String
  Try
   sFileContents = My.Computer.FileSystem.ReadAllText(FilePath)
   sFileContents = sFileContents.Replace(vbNewLine, vbLf)
  Catch ex As Exception : err = ex.Message : Return False : End Try

  Return ReadDeckmanExpeditionText(sFileContents, bDeckman, iVMGUp, iVMGDn, iNumTwa, vmgConstraintError, err)


 End Function

 ''' <summary>
 ''' Parses text whose data rows are a speed followed by angle/value pairs. iVMGUp and iVMGDn return
 ''' the columns with the largest and smallest value·cos(angle), or -1 when that column differs
 ''' between rows, with vmgConstraintError describing the change; iNumTwa returns the pair count of
 ''' row 0. Any exception returns False with err set, but a VMG mismatch alone still returns True.
 ''' Internal callers pass literals for the ByRef outputs and ignore them.
 ''' </summary>
 Private Function ReadDeckmanExpeditionText(fileContents As String, bDeckman As Boolean,
  ByRef iVMGUp As Integer, ByRef iVMGDn As Integer, ByRef iNumTwa As Integer, ByRef vmgConstraintError As String, ByRef err As String) As Boolean

  Dim iVMGUpCol As Integer = 0
  Dim iVMGDnCol As Integer = 0
  iVMGUp = -1
  iVMGDn = -1
  vmgConstraintError = ""
  err = ""
  Dim i As Integer
  Dim iCol As Integer
  Dim iNumTwaCols As Integer = 0
  Dim sColumns() As String
  Dim iColNum As Integer = 0

  Try

   ' Line endings become single LFs and runs of LF collapse, so consecutive line breaks do not
   ' produce empty rows after the split.
   fileContents = fileContents.Replace(vbNewLine, vbLf)
   Do While fileContents.Contains(vbLf & vbLf)
    fileContents = fileContents.Replace(vbLf & vbLf, vbLf)
   Loop
   Dim rows_list() As String = Split(fileContents, vbLf)
   If IsNothing(rows_list) Then Throw New Exception("Deckman Expedition is empty")

   For i = 0 To UBound(rows_list)
    rows_list(i) = CleanAndSplitLine(rows_list(i))
   Next

   ' Rows that CleanAndSplitLine emptied are dropped by the helper; a Nothing result is treated as
   ' empty input.
   rows_list = modUtilities.StringArray_RemoveEmptyString(rows_list)

   If IsNothing(rows_list) Then Throw New Exception("Deckman Expedition is empty")

   Dim iHeaderRow As Integer = -1
   ' The first row whose characters all belong to CommonConstants.astrLEGALCHARSFORNUMBERS is
   ' taken as the first data row, so a textual heading above it is skipped; its column count fixes
   ' the layout for every later row.
   For i = 0 To UBound(rows_list)
    If Not modUtilities.HasIllegalCharacter(rows_list(i), CommonConstants.astrLEGALCHARSFORNUMBERS) Then iHeaderRow = i : Exit For
   Next
   If iHeaderRow = -1 Then Throw New Exception("Unable to locate twa values")

   sColumns = Split(rows_list(iHeaderRow), vbTab)
   iColNum = sColumns.Length
   ' A data row is one speed plus pairs, so the count must be odd: 17 columns give (17-1)/2 = 8
   ' pairs, while 16 columns are rejected. At least 3 pairs are required.
   If (iColNum - 1) Mod 2 <> 0 Then Throw New Exception("Invalid number of columns in twa values")

   iNumTwaCols = (iColNum - 1) / 2
   If iNumTwaCols < 3 Then Throw New Exception("Not enough twa values")

   ' Reset runs only after the layout is accepted, so a rejected text leaves the previous table in
   ' place; from here a failure leaves it cleared.
   Me.Reset()
   For i = iHeaderRow To UBound(rows_list)
    ' Rows with other characters, without a tab, with only separators, with another column count
    ' or with any non-numeric cell are skipped rather than rejected.
    If modUtilities.HasIllegalCharacter(rows_list(i), CommonConstants.astrLEGALCHARSFORNUMBERS) Then Continue For
    If rows_list(i).Contains(vbTab) = False Then
     Continue For
    End If
    If rows_list(i).Replace(vbTab, "").Replace(vbCr, "") = "" Then
     Continue For
    End If

    sColumns = Split(rows_list(i), vbTab)
    If sColumns.Length <> iColNum Then Continue For

    For iCol = 0 To UBound(sColumns)
     If modUtilities.IsNumeric(sColumns(iCol)) = False Then GoTo NextTWSRow
    Next

    ' Rows are appended one at a time: ReDim Preserve grows the outer arrays, and the new row's
    ' angle and value arrays are then allocated with one slot per pair.
    If IsNothing(m_adblTWS) Then
     ReDim m_adblTWS(0)
    Else
     ReDim Preserve m_adblTWS(m_adblTWS.Length)
    End If
    m_adblTWS(UBound(m_adblTWS)) = CDbl(sColumns(0))

    ReDim Preserve m_adblTWA(UBound(m_adblTWS))
    ReDim Preserve m_adblValues(UBound(m_adblTWS))
    ReDim m_adblTWA(UBound(m_adblTWS))(iNumTwaCols - 1)
    ReDim m_adblValues(UBound(m_adblTWS))(iNumTwaCols - 1)
    m_adblTWS(UBound(m_adblTWS)) = CDbl(sColumns(0))
    ' Pair k sits in columns 2k+1 and 2k+2. E.g. row 10, 42, 6.2, 52, 6.9 with bDeckman False
    ' gives angles 42 and 52 and values 6.2 and 6.9; with True the roles swap.
    For iCol = 0 To iNumTwaCols - 1
     If bDeckman Then
      m_adblValues(UBound(m_adblTWS))(iCol) = CDbl(sColumns(2 * iCol + 1))
      m_adblTWA(UBound(m_adblTWS))(iCol) = CDbl(sColumns(2 * iCol + 2))
     Else
      m_adblTWA(UBound(m_adblTWS))(iCol) = CDbl(sColumns(2 * iCol + 1))
      m_adblValues(UBound(m_adblTWS))(iCol) = CDbl(sColumns(2 * iCol + 2))
     End If
    Next

NextTWSRow:
   Next

   Dim dblBSPMin As Double
   Dim dblBSP As Double
   Dim iNumTWAMin As Integer
   Dim iNumTWAMax As Integer
   Dim iNumTWADnMin As Integer
   Dim iNumTWADnMax As Integer

   ' Fills zero-speed gaps at both ends of each row. If no row was parsed, m_adblTWS is still
   ' Nothing and UBound raises, so the method returns False through the outer Catch.
   For iTws As Integer = 0 To UBound(m_adblTWS)

    iNumTWAMin = -1
    iNumTWAMax = -1
    iNumTWADnMin = -1
    iNumTWADnMax = -1

    'punto x, 1 TWA BSP valido
    For iCol = 0 To UBound(Me.m_adblTWA(iTws))
     ' Scans from the left until the first positive value; among the columns before it, the first
     ' and last with a positive angle bound the upwind gap.
     If m_adblValues(iTws)(iCol) > 0 Then Exit For
     If m_adblTWA(iTws)(iCol) > 0 Then
      If iNumTWAMin = -1 Then iNumTWAMin = iCol
      iNumTWAMax = iCol
     End If
    Next

    'punto x, 1 TWA BSP valido dall'altra parte - serve per il VMG al traverso
    For iCol = UBound(Me.m_adblTWA(iTws)) To 0 Step -1
     ' From the right, every column up to the first positive value belongs to the downwind gap,
     ' whatever its angle; iNumTWADnMax is the rightmost and iNumTWADnMin the leftmost of that
     ' run.
     If m_adblValues(iTws)(iCol) > 0 Then Exit For
     If iNumTWADnMax = -1 Then iNumTWADnMax = iCol
     iNumTWADnMin = iCol
    Next

    ' Each upwind gap column gets Misc.CalcBSP of a share of the reference from Misc.CalcVMG at
    ' the first positive column, at the gap column's own angle. The share is
    ' iCol·3/(4·iNumTWAMax), so gap columns 0 to 2 get 0, 3/8 and 3/4, and a single gap at column
    ' 0 uses 1/4. A NaN result leaves the cell as read.
    If iNumTWAMin >= 0 And iNumTWAMax >= 0 Then
     ' An exception here, e.g. the reference index iNumTWAMax + 1 lying past the row end, is
     ' swallowed and the row keeps its read values.
     Try
      '*****************************************************************************************
      'Calcolo del target che verr usato per linterpolazione inversa degli angoli
      dblBSPMin = Misc.CalcVMG(m_adblValues(iTws)(iNumTWAMax + 1), m_adblTWA(iTws)(iNumTWAMax + 1))
      For iCol = iNumTWAMin To iNumTWAMax
       If iNumTWAMax = 0 Then
        dblBSP = Misc.CalcBSP((dblBSPMin / 4.0), m_adblTWA(iTws)(iCol))
        If Not Double.IsNaN(dblBSP) Then m_adblValues(iTws)(iCol) = dblBSP
       Else
        dblBSP = Misc.CalcBSP((dblBSPMin * iCol * 3 / (4 * iNumTWAMax)), m_adblTWA(iTws)(iCol))
        If Not Double.IsNaN(dblBSP) Then m_adblValues(iTws)(iCol) = dblBSP
       End If
      Next
     Catch ex As Exception
      '*****************************************************************************************
     End Try
    End If

    ' Downwind gap columns take shares of the reference from the column just left of the gap,
    ' falling linearly from 3/4 at iNumTWADnMin to 1/2 at iNumTWADnMax; a one-column gap uses 3/4.
    ' E.g. gap columns 6 to 8 get 3/4, 5/8 and 1/2.
    If iNumTWADnMin >= 0 And iNumTWADnMax >= 0 Then
     ' When every value in the row is zero, the reference index iNumTWADnMin - 1 is -1; the
     ' resulting exception is swallowed and the row keeps its read values.
     Try
      '*****************************************************************************************
      'Calcolo del target che verr usato per linterpolazione inversa degli angoli
      dblBSPMin = Misc.CalcVMG(m_adblValues(iTws)(iNumTWADnMin - 1), m_adblTWA(iTws)(iNumTWADnMin - 1))
      For iCol = iNumTWADnMin To iNumTWADnMax
       If iNumTWADnMin <> iNumTWADnMax Then
        dblBSP = Misc.CalcBSP(dblBSPMin * (3 - ((iCol - iNumTWADnMin) / (iNumTWADnMax - iNumTWADnMin))) / 4.0, m_adblTWA(iTws)(iCol))
        If Not Double.IsNaN(dblBSP) Then m_adblValues(iTws)(iCol) = dblBSP
       Else
        dblBSP = Misc.CalcBSP(dblBSPMin * 3.0 / 4.0, m_adblTWA(iTws)(iCol))
        If Not Double.IsNaN(dblBSP) Then m_adblValues(iTws)(iCol) = dblBSP
       End If
      Next
     Catch ex As Exception
      '*****************************************************************************************
     End Try
    End If
   Next
   '*****************************************************************************************

   If Not IsNothing(TWS) Then

    ' The rectangular copies take their width from row 0; every parsed row has the same pair count
    ' because rows with another column count were skipped.
    ReDim m_adblValueTable(UBound(TWS), UBound(m_adblTWA(0)))
    ReDim m_adblTWATable(UBound(TWS), UBound(m_adblTWA(0)))

    For iRow As Integer = 0 To UBound(TWS)
     ' The dictionaries were emptied by Reset, so a failing Add here means a repeated speed or a
     ' repeated angle within one row, and either one aborts the whole load.
     Try : m_dicTWSIndex.Add(TWS(iRow), iRow) : Catch ex As Exception
      Throw New Exception("Duplicated tws " & TWS(iRow))
     End Try

     For jCol As Integer = 0 To UBound(m_adblTWA(iRow))
      Try : m_dicTWAIndex.Add(TWS(iRow) & "_" & m_adblTWA(iRow)(jCol), jCol) : Catch ex As Exception
       Throw New Exception("Duplicated value " & TWS(iRow) & " dupl. twa " & m_adblTWA(iRow)(jCol))
      End Try

      m_adblTWATable(iRow, jCol) = m_adblTWA(iRow)(jCol)
      m_adblValueTable(iRow, jCol) = m_adblValues(iRow)(jCol)

     Next
    Next
   End If

   iNumTwa = m_adblTWA(0).Length 'alla fine prendi il min e non il max...
   ' For each row, value·cos(angle in degrees) is computed per column; the largest picks iVMGUpCol
   ' and the smallest iVMGDnCol, with ties keeping the earlier column. E.g. 6 at 40° gives 4.60
   ' and 7 at 52° gives 4.31, so the 40° column wins upwind. Row 0 fixes the expected columns; a
   ' later row with another column sets that result to -1, records a message naming speed/angle
   ' before and after, and ends the check, though the load still succeeds.
   For iTws As Integer = 0 To UBound(TWS)
    Dim dblMinBSP As Double = 10000
    Dim dblMaxBSP As Double = -10000
    Dim dblBase As Double
    For iCol = 0 To UBound(TWAi(0))
     dblBase = m_adblValueTable(iTws, iCol) * Math.Cos(m_adblTWATable(iTws, iCol) * Math.PI / 180)
     If dblBase > dblMaxBSP Then iVMGUpCol = iCol : dblMaxBSP = dblBase
     If dblBase < dblMinBSP Then iVMGDnCol = iCol : dblMinBSP = dblBase
    Next

    If iTws = 0 Then
     iVMGUp = iVMGUpCol
     iVMGDn = iVMGDnCol
    Else
     If iVMGUp <> iVMGUpCol Then
      vmgConstraintError = "VMG Up changed from " & Me.TWS(iTws - 1) & "/" & TWAi(iTws - 1)(iVMGUp) & " to " & TWS(iTws) & "/" & Me.TWAi(iTws)(iVMGUpCol)
      iVMGUp = -1
     End If
     ' When both columns change in the same row, this message replaces the upwind one.
     If iVMGDn <> iVMGDnCol Then
      vmgConstraintError = "VMG Dn changed from " & Me.TWS(iTws - 1) & "/" & TWAi(iTws - 1)(iVMGDn) & " to " & TWS(iTws) & "/" & Me.TWAi(iTws)(iVMGDnCol)
      iVMGDn = -1
     End If

     If iVMGUp = -1 Or iVMGDn = -1 Then Exit For

    End If
   Next

   bLoaded = True
   Return True

  Catch ex As Exception : err = ex.Message : bLoaded = False : Return False : End Try

 End Function

 ''' <summary>
 ''' Chooses a reader by a case-insensitive search of the whole text for "corrected speed", then for
 ''' "rating number". No return type is declared, so the Boolean results come back as Object. Empty
 ''' or unmatched text returns False with err set.
 ''' </summary>
 Public Function FromORCText(ByVal str As String, ByRef bHasTargsInPolar As Boolean, ByRef err As String)
  Try
   If String.IsNullOrEmpty(str) Then Throw New Exception("Empty string")
   If str.ToLower.Contains("corrected speed") Then Return Me.OpenOCKfile(str, bHasTargsInPolar, err)
   If str.ToLower.Contains("rating number") Then Return Me.OpenSpeedDotOrgOCKFile(str, bHasTargsInPolar, err)
   Throw New Exception("Unrecognized file")
  Catch ex As Exception : err = ex.Message : Return False : End Try
 End Function

 ''' <summary>
 ''' Reads a layout with a "rating number" line of speeds, a row of upwind target angles, a row of
 ''' upwind target entries, one row each for the downwind angles and entries, and polar rows in
 ''' between. Everything is written out as angle-first pair text and parsed with bDeckman False.
 ''' </summary>
 Private Function OpenSpeedDotOrgOCKFile(ByVal str As String, ByRef bHasTargsInPolar As Boolean, ByRef err As String) As Boolean

  Try
   Dim astrRows As List(Of String) = New List(Of String)
   astrRows.AddRange(Split(str, vbLf))

   ' Empty lines are dropped, so row 0 must be the speed line.
   astrRows = astrRows.Where(Function(s As String) Not String.IsNullOrEmpty(s)).ToList
   If astrRows(0).ToLower.Contains("rating number") = False Then Throw New Exception("Unable to load TWS values")

   ' The first cell is the label; each remaining cell, lower-cased with " knots" removed, must be
   ' numeric, e.g. "8 Knots" gives 8.
   Dim astrItems() As String = Split(astrRows(0), vbTab)
   astrItems = astrItems.Skip(1).ToArray

   Dim nTWS(astrItems.Length - 1) As Double
   For i As Integer = 0 To UBound(astrItems)
    astrItems(i) = astrItems(i).ToLower.Replace(" knots", "")
    If Not modUtilities.IsNumeric(astrItems(i)) Then Throw New Exception("Invalid tws")
    nTWS(i) = CDbl(astrItems(i))
   Next

   bHasTargsInPolar = True

   'carica i target se presenti (pri)ma della riga dei TWA
   Do While astrRows.Count > 0 AndAlso astrRows(0).ToLower.Contains("twa") = False : astrRows.Remove(astrRows(0)) : Loop
   ' The first remaining row containing "twa" gives one upwind angle per speed; nMaxBSP ends up as
   ' the largest of those angles and later bounds which polar rows are kept.
   If astrRows.Count = 0 Then Throw New Exception("Unable to load TWS values")
   Dim astrItems0() As String = Split(astrRows(0), vbTab)
   astrItems0 = astrItems0.Skip(1).ToArray

   Dim nMaxBSP As Double = 0
   Dim nTargTWA(UBound(nTWS)) As Double
   For i As Integer = 0 To UBound(nTWS)
    If i > UBound(astrItems0) Then Throw New Exception("Unable to load target twa values")
    astrItems0(i) = modUtilities.RemoveIllegalCharacters(astrItems0(i), CommonConstants.astrLEGALCHARSFORNUMBERS)
    If String.IsNullOrEmpty(astrItems0(i)) Then Throw New Exception("Unable to load target twa values")
    nTargTWA(i) = CDbl(astrItems0(i))
    If nTargTWA(i) > nMaxBSP Then nMaxBSP = nTargTWA(i)
   Next

   ' The next row containing "tws" holds one entry per speed, which is divided by the cosine of
   ' that speed's upwind angle and rounded to 2 decimals; e.g. 5 at 45° gives 7.07.
   Do While astrRows.Count > 0 AndAlso astrRows(0).ToLower.Contains("tws") = False : astrRows.Remove(astrRows(0)) : Loop
   If astrRows.Count = 0 Then Throw New Exception("Unable to load targets bsp values")
   astrItems0 = Split(astrRows(0), vbTab)
   astrItems0 = astrItems0.Skip(1).ToArray

   Dim nTargSpeed(UBound(nTWS)) As Double
   For i As Integer = 0 To UBound(nTWS)
    If i > UBound(astrItems0) Then Throw New Exception("Unable to load target bsp values")
    Dim tmpStr As String = modUtilities.RemoveIllegalCharacters(astrItems0(i), CommonConstants.astrLEGALCHARSFORNUMBERS)
    If String.IsNullOrEmpty(tmpStr) Then Throw New Exception("Unable to load target bsp values")
    nTargSpeed(i) = Math.Round(CDbl(tmpStr) / Math.Cos(Angles.DegToRad(nTargTWA(i))), 2)
   Next

   astrRows.Remove(astrRows(0)) 'toglie il titolo

   Dim astrRowTWA As String = ""
   Dim astrRowBSP As String = ""
   ' Of the remaining rows, the last one containing "twa" and the last one containing "bsp" are
   ' taken, and both are removed so that only polar rows stay in astrRows.
   For Each str1 As String In astrRows
    If str1.ToLower.Contains("twa") Then astrRowTWA = str1
    If str1.ToLower.Contains("bsp") Then astrRowBSP = str1
   Next
   If astrRowTWA = "" Then Throw New Exception("Unable to locate TWA values")
   If astrRowBSP = "" Then Throw New Exception("Unable to locate V/VMG values")

   astrRows.Remove(astrRowTWA)
   astrRows.Remove(astrRowBSP)

   ' Cells of the "bsp" row fill dblTWA, one downwind angle per speed, and dblMinTWA keeps the
   ' smallest of them.
   astrItems = Split(astrRowBSP, vbTab)
   astrItems = astrItems.Skip(1).ToArray

   Dim dblMinTWA As Double = 180
   Dim dblTWA(UBound(nTWS)) As Double
   For i As Integer = 0 To UBound(nTWS)
    If i > UBound(astrItems) Then Throw New Exception("Unable to load target twa values")
    astrItems(i) = modUtilities.RemoveIllegalCharacters(astrItems(i), CommonConstants.astrLEGALCHARSFORNUMBERS)
    If String.IsNullOrEmpty(astrItems(i)) Then Throw New Exception("Unable to load target twa values")
    dblTWA(i) = CDbl(astrItems(i))
    If dblTWA(i) < dblMinTWA Then dblMinTWA = dblTWA(i)
   Next

   ' Cells of the "twa" row fill dblTargBSP: each is divided by the cosine of that speed's
   ' downwind angle and made positive, e.g. 6 at 150° gives 6.93. The 175 cap is written back into
   ' dblTWA, so the table also uses the capped angle.
   astrItems = Split(astrRowTWA, vbTab)
   astrItems = astrItems.Skip(1).ToArray

   Dim dblTargBSP(UBound(nTWS)) As Double
   For i As Integer = 0 To UBound(nTWS)
    If i > UBound(astrItems) Then Throw New Exception("Unable to load target bsp values")
    Dim str1 As String = modUtilities.RemoveIllegalCharacters(astrItems(i), CommonConstants.astrLEGALCHARSFORNUMBERS)
    If String.IsNullOrEmpty(str1) Then Throw New Exception("Unable to load target bsp values")
    If dblTWA(i) > 175 Then dblTWA(i) = 175
    dblTargBSP(i) = Math.Abs(Math.Round(CDbl(str1) / Math.Cos(Angles.DegToRad(dblTWA(i))), 2))

   Next

   ' Each remaining row whose first cell holds a number adds one angle column keyed by it; a
   ' repeat is skipped, and only angles above nMaxBSP + 5 and at most dblMinTWA - 5 are kept, e.g.
   ' targets 44 and 145 keep 50 through 140. A kept row must have a value for every speed.
   Dim dicBSP As Dictionary(Of Double, Double()) = New Dictionary(Of Double, Double())
   For Each str1 As String In astrRows
    Dim astrs() As String = Split(str1, vbTab)
    Dim str2 = modUtilities.RemoveIllegalCharacters(astrs(0), CommonConstants.astrLEGALCHARSFORNUMBERS)
    If String.IsNullOrEmpty(str2) Then Continue For

    Dim dblTWS As Double = CDbl(str2)
    If dicBSP.ContainsKey(dblTWS) Then Continue For
    If dblTWS <= nMaxBSP + 5 Or dblTWS > dblMinTWA - 5 Then Continue For
    astrs = astrs.Skip(1).ToArray
    Dim dblTWSs(UBound(nTWS)) As Double
    For i As Integer = 0 To UBound(nTWS)
     If i > UBound(astrs) Then Throw New Exception(String.Format("Unable to load BSP values for tws {0}", dblTWS))
     str2 = modUtilities.RemoveIllegalCharacters(astrs(i), CommonConstants.astrLEGALCHARSFORNUMBERS)
     If String.IsNullOrEmpty(str2) Then Throw New Exception(String.Format("Unable to load BSP values for tws {0}", dblTWS))
     dblTWSs(i) = CDbl(str2)
    Next
    dicBSP.Add(dblTWS, dblTWSs)
   Next
   '*****************************************************************************************

   Dim iNumCols = dicBSP.Count + 2
   ' Column 0 holds the upwind target, columns 1 to dicBSP.Count the kept angles in dicBSP.Keys
   ' order, and column dicBSP.Count + 1 the downwind target. The arrays are declared one column
   ' wider; that extra column stays zero and is not written out.
   Dim twa_table(UBound(nTWS), iNumCols) As Double
   Dim val_table(UBound(nTWS), iNumCols) As Double

   For r As Integer = 0 To UBound(nTWS)
    twa_table(r, 0) = nTargTWA(r)
    val_table(r, 0) = nTargSpeed(r)

    For c As Integer = 1 To iNumCols - 2
     twa_table(r, c) = dicBSP.Keys(c - 1)
     val_table(r, c) = dicBSP.Item(dicBSP.Keys(c - 1))(r)
    Next
    twa_table(r, dicBSP.Count + 1) = dblTWA(r)
    val_table(r, dicBSP.Count + 1) = dblTargBSP(r)
   Next

   ' Label line placed before the numeric rows; its labels are not read back by the parser.
   Dim header As String = "Rating number"
   Dim ir As Integer = 0
   For ic As Integer = 1 To iNumCols - 2
    ir += 1
    header += vbTab & "vTWS_" & ir & vbTab & "bTWS_" & ir
   Next
   header += vbTab & "vTSWopt_" & ir & vbTab & "bTSWopt_" & ir & Chr(13)

   '*****************************************************************************************
   For iTws As Integer = 0 To UBound(nTWS)

    ' Each TWS line is the TWS, then angle/speed pairs, then the 180° pair. It is parsed back
    ' with bDeckman False; the literal ByRef arguments discard the VMG outputs.
    header += vbLf
    header &= nTWS(iTws)

    For iCol As Integer = 0 To iNumCols - 1
     header += vbTab & twa_table(iTws, iCol) & vbTab & val_table(iTws, iCol)
    Next

    Dim dblTWAOpt As Double = twa_table(iTws, iNumCols - 1)
    ' The speed at 180° starts as 2/3 of the downwind VMG |speed·cos(angle)|. Above 145° it moves
    ' toward 0.99 of it as the angle nears 180. E.g. VMG 6 at 160° gives 5.94 - 1.94·20/45 = 5.08.
    Dim dblBRacing As Double = Math.Abs(val_table(iTws, iNumCols - 1) * Math.Cos(Angles.DegToRad(dblTWAOpt)))
    Dim dblPlusBReacing As Double = dblBRacing * 2 / 3
    Dim dblMaxBReacing As Double = (dblBRacing * 0.99)
    If dblTWAOpt > 145 Then
     dblPlusBReacing = dblMaxBReacing - (((dblMaxBReacing - dblPlusBReacing) * (180 - dblTWAOpt)) / 45)
    End If

    header += vbTab & 180 & vbTab & Math.Round(dblPlusBReacing, 2)

   Next

   '*****************************************************************************************
   Return ReadDeckmanExpeditionText(header, False, 0, 0, 0, Nothing, err)
   '*****************************************************************************************

  Catch ex As Exception : err = ex.Message : Return False : End Try

 End Function

 ''' <summary>
 ''' Reads a layout with a "corrected speed" line of speeds followed by rows of an angle and one
 ''' value per speed. Rows containing the marker CommonConstants.astrHEADER_STRING carry targets;
 ''' when present they become the first and last columns and the table is rewritten as pair text for
 ''' the parser, otherwise FillFromTable loads the plain grid.
 ''' </summary>
 Private Function OpenOCKfile(ByVal str As String, ByRef bHasTargsInPolar As Boolean, ByRef err As String) As Boolean
  Try

   Dim astrRows As List(Of String) = New List(Of String)
   astrRows.AddRange(Split(str, vbLf))

   astrRows = astrRows.Where(Function(s As String) Not String.IsNullOrEmpty(s)).ToList

   If astrRows(0).ToLower.Contains("corrected speed") = False Then Throw New Exception("Unable to load TWS values")

   Dim astrItems() As String = Split(astrRows(0), vbTab)
   astrItems = astrItems.Skip(1).ToArray

   Dim nTWS(astrItems.Length - 1) As Double
   For i As Integer = 0 To UBound(astrItems)
    If modUtilities.IsNumeric(astrItems(i)) = False Then Throw New Exception("Invalid tws")
    nTWS(i) = CDbl(astrItems(i))
   Next

   ' After the speed line is removed, a following row with exactly one marker per speed plus one
   ' is treated as a heading and dropped too.
   astrRows.Remove(astrRows(0))

   astrItems = Split(astrRows(0), vbTab)
   If CountHeaders(astrItems) = nTWS.Length + 1 Then astrRows.Remove(astrRows(0))

   'carica i target se presenti (pri)ma della riga dei TWA
   bHasTargsInPolar = CountHeaders(Split(astrRows(0), vbTab)) > 0
   ' Targets are assumed present when the new first row has any marker cell. Each target row gives
   ' an angle capped at 175; those under 90 raise dblMaxTarg and the rest lower dblMinTarg, e.g.
   ' targets 42 and 150 give 42 and 150.
   Dim dblMaxTarg As Double = 0
   Dim dblMinTarg As Double = 180
   If bHasTargsInPolar Then
    'cerca desc valori su tre righe
    For i As Integer = 0 To astrRows.Count - 1
     astrItems = Split(astrRows(i), vbTab)
     If CountHeaders(astrItems) = 0 Then Continue For

     If modUtilities.IsNumeric(astrItems(0)) = False Then Throw New Exception("Unable to load target values for row " & i + 3 & ", invalid target twa")
     Dim dblVal As Double = Math.Min(CDbl(astrItems(0)), 175)
     If dblVal < 90 Then
      If dblVal > dblMaxTarg Then dblMaxTarg = dblVal
     Else
      If dblVal < dblMinTarg Then dblMinTarg = dblVal
     End If
    Next
   End If

   'rimuove le righe di spazio e intestazione e costruisce la lista dei TWA, sia per BSP che tgt
   Dim iNumTWA As Integer = 0
   Dim TWAList As List(Of String) = New List(Of String)
   ' Counts the plain polar rows that become columns. With targets, rows at or below the upwind
   ' target or at or above the downwind target are set aside for removal; e.g. with targets 42 and
   ' 150, rows 40 and 160 go, while 52 to 135 stay.
   For i As Integer = 0 To astrRows.Count - 1
    astrItems = Split(astrRows(i), vbTab)
    If CountHeaders(astrItems) > 0 Then Continue For 'remove header row

    If bHasTargsInPolar Then
     Dim dblVal As Double = Math.Min(CDbl(astrItems(0)), 175)
     If dblVal <= dblMaxTarg Or dblVal >= dblMinTarg Then
      TWAList.Add(astrRows(i))
      Continue For
     End If
    End If

    iNumTWA = iNumTWA + 1
   Next

   ' Two extra columns hold the upwind and downwind targets.
   If bHasTargsInPolar Then iNumTWA += 2

   If TWAList.Count > 0 Then
    For Each s As String In TWAList : astrRows.Remove(s) : Next
   End If

   Dim twa_table(UBound(nTWS), iNumTWA - 1) As Double
   Dim val_table(UBound(nTWS), iNumTWA - 1) As Double

   '*****************************************************************************************

   Dim iCurCol As Integer = IIf(bHasTargsInPolar, 0, -1)
   For i As Integer = 0 To astrRows.Count - 1

    astrItems = Split(astrRows(i), vbTab)
    If modUtilities.IsNumeric(astrItems(0)) = False Then Throw New Exception("Unable to load target values for row " & i + 3 & ", invalid target twa")
    Dim dblVal As Double = Math.Min(CDbl(astrItems(0)), 175)
    astrItems = astrItems.Skip(1).ToArray

    ' A target row supplies one target: the first numeric non-marker cell gives both the speed it
    ' belongs to and its value. That target goes to column 0 if the angle is under 90 and to the
    ' last column otherwise; a speed with no target row keeps zeros there.
    If bHasTargsInPolar AndAlso CountHeaders(astrItems) > 0 Then
     Dim iTWSi As Integer = GetFirstValuePosition(astrItems)
     If iTWSi = -1 Then Throw New Exception("Unable to get target values for row " & i + 3)

     If dblVal < 90 Then
      twa_table(iTWSi, 0) = dblVal
      val_table(iTWSi, 0) = CDbl(astrItems(iTWSi))
     Else
      twa_table(iTWSi, iNumTWA - 1) = dblVal
      val_table(iTWSi, iNumTWA - 1) = CDbl(astrItems(iTWSi))
     End If

    Else
     ' A polar row fills the next column for every speed; the row numbers in the error messages
     ' add 3 to the list index.
     iCurCol = iCurCol + 1
     If iCurCol >= iNumTWA Then Throw New Exception("There are too many speed values for row ")

     For p As Integer = 0 To UBound(nTWS)
      If p > astrItems.Length - 1 Then Throw New Exception("There are too less speed values for row " & i + 3)
      If modUtilities.IsNumeric(astrItems(p)) = False Then Throw New Exception("Invalid speed value for row " & i + 3)
      twa_table(p, iCurCol) = dblVal
      val_table(p, iCurCol) = CDbl(astrItems(p))
     Next
    End If

   Next

   '*****************************************************************************************

   If bHasTargsInPolar Then

    ' Label line placed before the numeric rows, in the same form as the other readers write.
    Dim header As String = "Rating number"
    Dim ir As Integer = 0
    For ic As Integer = 1 To iNumTWA - 2
     ir += 1
     header += vbTab & "vTWS_" & ir & vbTab & "bTWS_" & ir
    Next
    header += vbTab & "vTSWopt_" & ir & vbTab & "bTSWopt_" & ir & Chr(13)

    For iTws As Integer = 0 To UBound(nTWS)

     header += vbLf
     header &= nTWS(iTws)

     For iCol As Integer = 0 To iNumTWA - 1
      header += vbTab & twa_table(iTws, iCol) & vbTab & val_table(iTws, iCol)
     Next

     ' The 180° speed is derived from the last target column exactly as in the other reader.
     Dim dblTWAOpt As Double = twa_table(iTws, iNumTWA - 1)
     Dim dblBRacing As Double = Math.Abs(val_table(iTws, iNumTWA - 1) * Math.Cos(Angles.DegToRad(dblTWAOpt)))
     Dim dblPlusBReacing As Double = dblBRacing * 2 / 3
     Dim dblMaxBReacing As Double = (dblBRacing * 0.99)
     If dblTWAOpt > 145 Then
      dblPlusBReacing = dblMaxBReacing - (((dblMaxBReacing - dblPlusBReacing) * (180 - dblTWAOpt)) / 45)
     End If

     header += vbTab & 180 & vbTab & Math.Round(dblPlusBReacing, 2)

    Next

    '*****************************************************************************************
    Return ReadDeckmanExpeditionText(header, False, 0, 0, 0, Nothing, err)
    '*****************************************************************************************
   Else
    ' Without targets, the grid goes straight to FillFromTable, which keeps each row's own angles
    ' and does no end-gap filling or VMG check.
    Return FillFromTable(nTWS, iNumTWA, twa_table, val_table, err)
   End If

  Catch ex As Exception : err = ex.Message : Return False : End Try

 End Function

 ''' <summary>
 ''' Reads a delimited grid whose first line lists speeds and whose following lines each hold an
 ''' angle and one value per speed, optionally followed by target rows. The separator comes from
 ''' modUtilities.GetFieldSeparatorFromText. With a full set of targets, the polar is trimmed near
 ''' them and parsed as pair text; otherwise FillFromTable loads the grid with the same angles for
 ''' every speed. Like FromORCText, it declares no return type.
 ''' </summary>
 Public Function FromVPPText(ByVal str As String, ByRef bHasTargsInPolar As Boolean, ByRef err As String)
  Try
   If String.IsNullOrEmpty(str) Then Throw New Exception("Empty string")

   Dim strSepInfo As String = ""
   Dim fldSep As String = modUtilities.GetFieldSeparatorFromText(str, strSepInfo)
   Dim astrRows As List(Of String) = New List(Of String)
   str = str.Replace(vbNewLine, vbLf)
   Do While str.Contains(vbLf & vbLf)
    str = str.Replace(vbLf & vbLf, vbLf)
   Loop
   astrRows.AddRange(Split(str, vbLf))
   For i As Integer = 0 To astrRows.Count - 1
    ' Characters are removed from each row end while the helper flags the last one, before empty
    ' rows are dropped.
    Do While astrRows(i).Length > 0 AndAlso modUtilities.HasIllegalCharacter(CStr(astrRows(i).Last), "")
     astrRows(i) = astrRows(i).Substring(0, astrRows(i).Length - 1)
    Loop
   Next

   astrRows = astrRows.Where(Function(s As String) Not String.IsNullOrEmpty(s)).ToList
   ' The speed line is made to start with a separator, so cell 0 is empty and cells 1 onward hold
   ' speeds; at least 3 speeds are needed.
   If Not astrRows(0).StartsWith(fldSep) Then astrRows(0) = fldSep & astrRows(0)

   Dim astrItems() As String
   Try
    astrItems = Split(astrRows(0), fldSep)
    If astrItems.Length < 4 OrElse Not String.IsNullOrEmpty(astrItems(0)) Then Throw New Exception("")
   Catch ex As Exception
    Throw New Exception("")
   End Try

   Dim lstTWS As List(Of Double) = New List(Of Double)
   ' Speeds must be numeric and strictly increasing, e.g. 6, 8, 10 is accepted and 6, 10, 8 is
   ' not.
   For i As Integer = 1 To UBound(astrItems)
    If String.IsNullOrEmpty(astrItems(i)) OrElse Not modUtilities.IsNumeric(astrItems(i)) Then Throw New Exception("")
    Dim dblTws As Double = CDbl(astrItems(i))
    If lstTWS.Contains(dblTws) Then Throw New Exception("")
    If lstTWS.Count > 0 AndAlso dblTws <= lstTWS(lstTWS.Count - 1) Then Throw New Exception("")
    lstTWS.Add(dblTws)
   Next

   astrRows = astrRows.Skip(1).ToList

   Dim lstTWA As List(Of Double) = New List(Of Double)
   Dim lstBSPRows As List(Of List(Of Double)) = New List(Of List(Of Double))
   Dim strLastRow As String = ""
   Dim iRow As Integer = -1
   ' Polar rows: lines with fewer than 4 cells are skipped, and the first line whose first cell is
   ' not numeric ends the block. Angles must lie in 0..180 and strictly increase, and each row
   ' needs exactly one value per speed.
   For Each strRow As String In astrRows
    iRow = iRow + 1
    astrItems = Split(strRow, fldSep)
    If astrItems.Length < 4 Then Continue For
    If Not modUtilities.IsNumeric(astrItems(0)) Then Exit For

    Dim dblTwa As Double = CDbl(astrItems(0))
    If dblTwa < 0 Or dblTwa > 180 Then Throw New Exception(String.Format("", astrItems(0), iRow + 2))
    If lstTWA.Contains(dblTwa) Then Throw New Exception(String.Format("", astrItems(0), iRow + 2))
    If lstTWA.Count > 0 AndAlso dblTwa <= lstTWA(lstTWA.Count - 1) Then Throw New Exception(String.Format("", iRow + 2))
    lstTWA.Add(dblTwa)

    astrItems = astrItems.Skip(1).ToArray
    Dim lstBSP As List(Of Double) = New List(Of Double)
    For iCol As Integer = 0 To UBound(astrItems)
     If String.IsNullOrEmpty(astrItems(iCol)) OrElse Not modUtilities.IsNumeric(astrItems(iCol)) Then Throw New Exception(String.Format("", astrItems(iCol), iRow + 2, dblTwa))
     lstBSP.Add(CDbl(astrItems(iCol)))
    Next
    If lstBSP.Count <> lstTWS.Count Then Throw New Exception(String.Format("", IIf(lstBSP.Count > lstTWS.Count, "", ""), iRow + 2, dblTwa))

    lstBSPRows.Add(lstBSP)
    strLastRow = strRow
   Next

   ' At least one polar row is required.
   If strLastRow = "" Then Throw New Exception("")

   ' Transposes the rows so that lstBSPByTws(s)(a) is the value for speed s at angle a.
   Dim lstBSPByTws As List(Of List(Of Double)) = New List(Of List(Of Double))
   For iTws As Integer = 0 To lstTWS.Count - 1
    Dim lstCol As List(Of Double) = New List(Of Double)
    For iTwa As Integer = 0 To lstTWA.Count - 1
     lstCol.Add(lstBSPRows(iTwa)(iTws))
    Next
    lstBSPByTws.Add(lstCol)
   Next

   ' Drops lines up to and including the last polar row, leaving only the lines after the block
   ' for the target search.
   Do While astrRows.Count > 0 AndAlso astrRows(0) <> strLastRow
    astrRows = astrRows.Skip(1).ToList
   Loop
   If astrRows.Count > 0 Then astrRows = astrRows.Skip(1).ToList

   Dim lstTargBSPUp As List(Of Double) = New List(Of Double)
   Dim lstTargTWAUp As List(Of Double) = New List(Of Double)
   Dim lstTargBSPDn As List(Of Double) = New List(Of Double)
   Dim lstTargTWADn As List(Of Double) = New List(Of Double)

   ' Four target rows are looked up in turn: upwind values, upwind angles, downwind values and
   ' downwind angles, each with one numeric cell per speed and with angles within 0..180. If any
   ' lookup finds nothing, bHasTargsInPolar becomes False and the plain grid is used.
   bHasTargsInPolar = True
   Dim strTargRow As String = astrRows.Where(Function(s As String) s.ToLower.StartsWith("")).FirstOrDefault
   If String.IsNullOrEmpty(strTargRow) Then
    bHasTargsInPolar = False
   Else
    astrItems = Split(strTargRow, fldSep)
    astrItems = astrItems.Skip(1).ToArray
    If astrItems.Length <> lstTWS.Count Then Throw New Exception("")
    For iCol As Integer = 0 To UBound(astrItems)
     If String.IsNullOrEmpty(astrItems(iCol)) OrElse Not modUtilities.IsNumeric(astrItems(iCol)) Then Throw New Exception(String.Format("", astrItems(iCol)))
     lstTargBSPUp.Add(CDbl(astrItems(iCol)))
    Next
    If lstTargBSPUp.Count <> lstTWS.Count Then Throw New Exception(String.Format("", IIf(lstTargBSPUp.Count > lstTWS.Count, "", "")))

    strTargRow = astrRows.Where(Function(s As String) s.ToLower.StartsWith("")).FirstOrDefault
    If String.IsNullOrEmpty(strTargRow) Then
     bHasTargsInPolar = False
    Else
     astrItems = Split(strTargRow, fldSep)
     astrItems = astrItems.Skip(1).ToArray
     If astrItems.Length <> lstTWS.Count Then Throw New Exception("")
     For iCol As Integer = 0 To UBound(astrItems)
      If String.IsNullOrEmpty(astrItems(iCol)) OrElse Not modUtilities.IsNumeric(astrItems(iCol)) Then Throw New Exception(String.Format("", astrItems(iCol)))
      If CDbl(astrItems(iCol)) < 0 Or CDbl(astrItems(iCol)) > 180 Then Throw New Exception(String.Format("", astrItems(iCol)))
      lstTargTWAUp.Add(CDbl(astrItems(iCol)))
     Next
     If lstTargTWAUp.Count <> lstTWS.Count Then Throw New Exception(String.Format("", IIf(lstTargTWAUp.Count > lstTWS.Count, "", "")))

     strTargRow = astrRows.Where(Function(s As String) s.ToLower.StartsWith("")).FirstOrDefault
     If String.IsNullOrEmpty(strTargRow) Then
      bHasTargsInPolar = False
     Else
      astrItems = Split(strTargRow, fldSep)
      astrItems = astrItems.Skip(1).ToArray
      If astrItems.Length <> lstTWS.Count Then Throw New Exception("")
      For iCol As Integer = 0 To UBound(astrItems)
       If String.IsNullOrEmpty(astrItems(iCol)) OrElse Not modUtilities.IsNumeric(astrItems(iCol)) Then Throw New Exception(String.Format("", astrItems(iCol)))
       lstTargBSPDn.Add(CDbl(astrItems(iCol)))
      Next
      If lstTargBSPDn.Count <> lstTWS.Count Then Throw New Exception(String.Format("", IIf(lstTargBSPDn.Count > lstTWS.Count, "", "")))

      strTargRow = astrRows.Where(Function(s As String) s.ToLower.StartsWith("")).FirstOrDefault
      If String.IsNullOrEmpty(strTargRow) Then
       bHasTargsInPolar = False
      Else
       astrItems = Split(strTargRow, fldSep)
       astrItems = astrItems.Skip(1).ToArray
       If astrItems.Length <> lstTWS.Count Then Throw New Exception("")
       For iCol As Integer = 0 To UBound(astrItems)
        If String.IsNullOrEmpty(astrItems(iCol)) OrElse Not modUtilities.IsNumeric(astrItems(iCol)) Then Throw New Exception(String.Format("", astrItems(iCol)))
        If CDbl(astrItems(iCol)) < 0 Or CDbl(astrItems(iCol)) > 180 Then Throw New Exception(String.Format("", astrItems(iCol)))
        lstTargTWADn.Add(CDbl(astrItems(iCol)))
       Next
       If lstTargTWADn.Count <> lstTWS.Count Then Throw New Exception(String.Format("", IIf(lstTargTWADn.Count > lstTWS.Count, "", "")))
      End If
     End If
    End If
   End If

   If bHasTargsInPolar Then
    ' Polar angles close to the upwind targets are dropped: iCut is the last index whose angle is
    ' below the largest upwind target + 3, and angles 0..iCut are removed only when iCut is above
    ' 0. E.g. target 42 with angles 30, 40, 45, 52 gives iCut 1, leaving 45 and 52.
    Dim dblMaxTargTwaUp As Double = lstTargTWAUp.Max
    Dim iCut As Integer = -1
    For iTwa As Integer = 0 To lstTWA.Count - 1
     If lstTWA(iTwa) < dblMaxTargTwaUp + 3 Then iCut = iTwa
    Next
    If iCut > 0 Then
     lstTWA = lstTWA.Skip(iCut + 1).ToList
     For iTws As Integer = 0 To lstTWS.Count - 1
      lstBSPByTws(iTws) = lstBSPByTws(iTws).Skip(iCut + 1).ToList
     Next
    End If

    ' On the downwind side, iCut is the first angle above the smallest downwind target - 3; that
    ' angle and all after it are removed when iCut is above 0. E.g. target 150 with angles 135,
    ' 145, 150, 165 removes 150 and 165.
    Dim dblMinTargTwaDn As Double = lstTargTWADn.Min
    iCut = -1
    For iTwa As Integer = 0 To lstTWA.Count - 1
     If lstTWA(iTwa) > dblMinTargTwaDn - 3 Then iCut = iTwa : Exit For
    Next
    If iCut > 0 Then
     iCut = lstTWA.Count - iCut
     Do While iCut > 0
      lstTWA.RemoveAt(lstTWA.Count - 1)
      For iTws As Integer = 0 To lstTWS.Count - 1
       lstBSPByTws(iTws).RemoveAt(lstBSPByTws(iTws).Count - 1)
      Next
      iCut = iCut - 1
     Loop
    End If

    Dim header As String = "Rating number"
    Dim ir As Integer = 0
    For ic As Integer = 0 To lstTWA.Count - 1
     ir += 1
     header += vbTab & "vTWS_" & ir & vbTab & "bTWS_" & ir
    Next
    header += vbTab & "vTSWopt_" & ir & vbTab & "bTSWopt_" & ir & Chr(13)

    For iTws As Integer = 0 To lstTWS.Count - 1

     header += vbLf
     header &= lstTWS(iTws)
     ' Row layout: TWS, upwind target pair, kept polar pairs, downwind target pair, then the 180°
     ' pair.
     header += vbTab & lstTargTWAUp(iTws) & vbTab & lstTargBSPUp(iTws)

     For iTwa As Integer = 0 To lstTWA.Count - 1
      header += vbTab & lstTWA(iTwa) & vbTab & lstBSPByTws(iTws)(iTwa)
     Next

     header += vbTab & lstTargTWADn(iTws) & vbTab & lstTargBSPDn(iTws)

     ' The 180° speed comes from the downwind target in the same way as in the other readers.
     Dim dblTWAOpt As Double = lstTargTWADn(iTws)
     Dim dblBRacing As Double = Math.Abs(lstTargBSPDn(iTws) * Math.Cos(Angles.DegToRad(dblTWAOpt)))
     Dim dblPlusBReacing As Double = dblBRacing * 2 / 3
     Dim dblMaxBReacing As Double = (dblBRacing * 0.99)
     If dblTWAOpt > 145 Then
      dblPlusBReacing = dblMaxBReacing - (((dblMaxBReacing - dblPlusBReacing) * (180 - dblTWAOpt)) / 45)
     End If

     header += vbTab & 180 & vbTab & Math.Round(dblPlusBReacing, 2)

    Next

    ' Parsed with angle-first pairs; the parser then fills gaps, builds the indexes and checks the
    ' VMG columns, whose outputs are discarded here.
    Return ReadDeckmanExpeditionText(header, False, 0, 0, 0, Nothing, err)
   End If

   ' Without targets, every speed shares the same angle list.
   Dim twa_table(lstTWS.Count - 1, lstTWA.Count - 1) As Double
   Dim val_table(lstTWS.Count - 1, lstTWA.Count - 1) As Double
   For iTws As Integer = 0 To lstTWS.Count - 1
    For iTwa As Integer = 0 To lstTWA.Count - 1
     twa_table(iTws, iTwa) = lstTWA(iTwa)
     val_table(iTws, iTwa) = lstBSPByTws(iTws)(iTwa)
    Next
   Next

   Return FillFromTable(lstTWS.ToArray, lstTWA.Count, twa_table, val_table, err)

  Catch ex As Exception : err = ex.Message : Return False : End Try
 End Function

 ''' <summary>
 ''' Counts cells exactly equal to CommonConstants.astrHEADER_STRING; Nothing gives 0.
 ''' </summary>
 Private Function CountHeaders(ByVal astrText() As String) As Integer
  If IsNothing(astrText) Then Return 0
  Dim iRetVal As Integer = 0
  For i As Integer = 0 To UBound(astrText)
   If astrText(i) = CommonConstants.astrHEADER_STRING Then iRetVal = iRetVal + 1
  Next
  Return iRetVal
 End Function

 ''' <summary>
 ''' Index of the first numeric cell that is not the marker, or -1; OpenOCKfile uses it as the speed
 ''' column of a target row.
 ''' </summary>
 Private Function GetFirstValuePosition(ByVal astrText() As String) As Integer
  If IsNothing(astrText) Then Return -1
  For i As Integer = 0 To UBound(astrText)
   If modUtilities.IsNumeric(astrText(i)) AndAlso astrText(i) <> CommonConstants.astrHEADER_STRING Then Return i
  Next
  Return -1
 End Function

 ''' <summary>
 ''' Only detects the layout settings of a delimited file through
 ''' modUtilities.ReadTxtFile_GetSettings and returns them in the ByRef arguments; the table is not
 ''' changed.
 ''' </summary>
 Public Function ReadAdrenaSettings(ByVal FilePath As String, ByRef FieldSeparator As String, ByRef dblTWS_BIN() As Double, ByRef dblTWA_BIN() As Double,
  ByRef bFirstRowIsTWA As Boolean, ByRef bTWS_Asc As Boolean, ByRef bTWA_Asc As Boolean, ByRef Err As String) As Boolean

  Return modUtilities.ReadTxtFile_GetSettings(FilePath, FieldSeparator, dblTWS_BIN, dblTWA_BIN, bFirstRowIsTWA, bTWS_Asc, bTWA_Asc, Err)

 End Function

 ''' <summary>
 ''' Detects the layout, then loads it with ReadFileTable. FieldSeparator is ByVal, so a separator
 ''' written by the detection reaches ReadFileTable but not the caller.
 ''' </summary>
 Public Function ReadFileAdrena(ByVal FilePath As String, ByVal FieldSeparator As String, ByRef Err As String) As Boolean

  Dim dblTWS_BIN() As Double = Nothing
  Dim dblTWA_BIN() As Double = Nothing
  Dim bFirstRowIsTWA As Boolean, bTWS_Asc As Boolean, bTWA_Asc As Boolean

  Err = ""

  Dim bRetVal As Boolean = modUtilities.ReadTxtFile_GetSettings(FilePath, FieldSeparator, dblTWS_BIN, dblTWA_BIN, bFirstRowIsTWA, bTWS_Asc, bTWA_Asc, Err)

  If Not bRetVal Then
   Return False
  Else
   Return ReadFileTable(FilePath, FieldSeparator, dblTWS_BIN, dblTWA_BIN,
     bFirstRowIsTWA, bTWS_Asc, bTWA_Asc, Err)
  End If

 End Function

 ''' <summary>
 ''' Same two steps, but the ByRef arguments return the detected separator, bins and orientation to
 ''' the caller.
 ''' </summary>
 Public Function ReadFileOther(
  ByVal FilePath As String, ByRef fldSep As String,
  ByRef TWS_BIN() As Double, ByRef TWA_BIN() As Double,
  ByRef bFirstRowIsTWA As Boolean, ByRef bTWS_Asc As Boolean, ByRef bTWA_Asc As Boolean,
  ByRef Err As String) As Boolean

  Err = ""

  Dim bRetVal As Boolean = modUtilities.ReadTxtFile_GetSettings(FilePath, fldSep, TWS_BIN, TWA_BIN, bFirstRowIsTWA, bTWS_Asc, bTWA_Asc, Err)
  If Not bRetVal Then
   Return False
  Else
   Return ReadFileTable(FilePath, fldSep, TWS_BIN, TWA_BIN, bFirstRowIsTWA, bTWS_Asc, bTWA_Asc, Err)
  End If

 End Function

 ''' <summary>
 ''' Overload that starts from an empty separator and keeps the detected settings local.
 ''' </summary>
 Public Function ReadFileOther(
  ByVal FilePath As String, ByRef Err As String) As Boolean

  Dim dblTWS_BIN() As Double = Nothing
  Dim dblTWA_BIN() As Double = Nothing
  Dim bFirstRowIsTWA As Boolean, bTWS_Asc As Boolean, bTWA_Asc As Boolean
  Dim FldSep As String = ""

  Err = ""

  Dim bRetVal As Boolean = modUtilities.ReadTxtFile_GetSettings(FilePath, FldSep, dblTWS_BIN, dblTWA_BIN, bFirstRowIsTWA, bTWS_Asc, bTWA_Asc, Err)
  If Not bRetVal Then
   Return False
  Else
   Return ReadFileTable(FilePath, FldSep, dblTWS_BIN, dblTWA_BIN, bFirstRowIsTWA, bTWS_Asc, bTWA_Asc, Err)
  End If

 End Function

 ''' <summary>
 ''' Loads a grid of text cells returned by modUtilities.ReadTxtFile_BinFile, indexed by speed then
 ''' angle, and gives every speed the same TWA_BIN angles. Reset is not called, so the index
 ''' dictionaries must be empty on entry; keys left from an earlier load make the duplicate check
 ''' fail.
 ''' </summary>
 Public Function ReadFileTable(
  ByVal FilePath As String, ByVal FieldSeparator As String,
  ByVal TWS_BIN() As Double, ByVal TWA_BIN() As Double,
  ByVal bFirstLineIsTWA As Boolean, ByVal bTWS_Asc As Boolean, ByVal bTWA_Asc As Boolean,
  ByRef err As String) As Boolean

  bLoaded = False
  err = ""

  Dim str(,) As String = modUtilities.ReadTxtFile_BinFile(FilePath, FieldSeparator, TWS_BIN, TWA_BIN, bFirstLineIsTWA, bTWS_Asc, bTWA_Asc, err)

  ' A non-empty err or a missing grid returns False without touching the arrays.
  If Not err = "" OrElse IsNothing(str) Then
   Return False
  End If

  Dim dblTemp As Double

  ReDim m_adblTWS(UBound(TWS_BIN))
  ReDim m_adblTWA(UBound(TWS_BIN))
  ReDim m_adblValues(UBound(TWS_BIN))

  For iTWS As Integer = 0 To UBound(TWS_BIN)
   m_adblTWS(iTWS) = TWS_BIN(iTWS)
   ReDim m_adblTWA(iTWS)(UBound(TWA_BIN))
   ReDim m_adblValues(iTWS)(UBound(TWA_BIN))

   ' A cell that fails CDbl or lies outside the grid is skipped; its angle is already set and its
   ' value stays 0 from the ReDim.
   For iTWA As Integer = 0 To UBound(TWA_BIN)
    Try
     m_adblTWA(iTWS)(iTWA) = TWA_BIN(iTWA)
     dblTemp = CDbl(str(iTWS, iTWA))
     m_adblValues(iTWS)(iTWA) = dblTemp
    Catch ex As Exception
    End Try
   Next
  Next

  ' bLoaded is set before the indexes are built, so a duplicate failure below returns False with
  ' bLoaded still True.
  bLoaded = True

  If Not IsNothing(TWS) Then

   ReDim m_adblValueTable(UBound(TWS), UBound(m_adblTWA(0)))
   ReDim m_adblTWATable(UBound(TWS), UBound(m_adblTWA(0)))

   ' A repeated speed or speed/angle key stops the build and returns False, leaving the
   ' rectangular copies partly filled.
   For iRow As Integer = 0 To UBound(TWS)
    Try : m_dicTWSIndex.Add(TWS(iRow), iRow) : Catch ex As Exception
     err = "Duplicated tws " & TWS(iRow)
     Return False
    End Try

    For jCol As Integer = 0 To UBound(m_adblTWA(iRow))
     Try : m_dicTWAIndex.Add(TWS(iRow) & "_" & m_adblTWA(iRow)(jCol), jCol) : Catch ex As Exception
      err = "Duplicated value " & TWS(iRow) & " dupl. twa " & m_adblTWA(iRow)(jCol)
      Return False
     End Try

     m_adblTWATable(iRow, jCol) = m_adblTWA(iRow)(jCol)
     m_adblValueTable(iRow, jCol) = m_adblValues(iRow)(jCol)

    Next
   Next
  End If

  Return True

 End Function

 ''' <summary>
 ''' Inserts a row for a new speed and derives its angles and values from its neighbours, then
 ''' rebuilds the rectangular copies and both dictionaries. Nothing happens when no table is loaded,
 ''' the speed already exists or it is negative. Rows are taken as sorted by increasing speed and as
 ''' wide as row 0, and bLoaded is not changed.
 ''' </summary>
 Public Sub AddTWS_BeforeInitialize(ByVal dblTws As Double)

  If IsNothing(m_adblTWS) Then Exit Sub
  If m_adblTWS.Contains(dblTws) Then Return
  If dblTws < 0 Then Exit Sub

  Dim iRow As Integer, iCol As Integer

  ' The new arrays have one more row than the current table.
  Dim adblNewTWS(m_adblTWS.Length) As Double
  Dim tab(m_adblTWS.Length)() As Double
  Dim values(m_adblTWS.Length)() As Double

  ' Below the first speed, the new row copies row 0's angles and scales its values by dblTws /
  ' TWS(0); e.g. adding 4 under 6 turns 5.4 into 3.6.
  If dblTws < m_adblTWS(0) Then

   adblNewTWS(0) = dblTws
   Dim dblScalare = (dblTws / TWS(0))

   ReDim tab(0)(UBound(m_adblTWA(0)))
   ReDim values(0)(UBound(m_adblTWA(0)))
   For iCol = 0 To UBound(m_adblTWA(0))
    tab(0)(iCol) = m_adblTWA(0)(iCol)
    values(0)(iCol) = m_adblValues(0)(iCol) * dblScalare
   Next

   For iTws As Integer = 0 To UBound(m_adblTWS)
    adblNewTWS(iTws + 1) = m_adblTWS(iTws)
    ReDim tab(iTws + 1)(UBound(m_adblTWA(0)))
    ReDim values(iTws + 1)(UBound(m_adblTWA(0)))
    For iCol = 0 To UBound(m_adblTWA(0))
     tab(iTws + 1)(iCol) = m_adblTWA(iTws)(iCol)
     values(iTws + 1)(iCol) = m_adblValues(iTws)(iCol)
    Next
   Next
  ElseIf dblTws > m_adblTWS(UBound(m_adblTWS)) Then

   ' Above the last speed, the existing rows are first copied unchanged.
   For iTws As Integer = 0 To UBound(m_adblTWS)
    adblNewTWS(iTws) = m_adblTWS(iTws)
    ReDim tab(iTws)(UBound(m_adblTWA(0)))
    ReDim values(iTws)(UBound(m_adblTWA(0)))
    For iCol = 0 To UBound(m_adblTWA(0))
     tab(iTws)(iCol) = m_adblTWA(iTws)(iCol)
     values(iTws)(iCol) = m_adblValues(iTws)(iCol)
    Next
   Next

   ' The new last row extrapolates both angles and values linearly from the last two rows; e.g.
   ' speeds 16 and 20 with 7.8 and 8.2 give 8.6 at 24. This needs at least two rows.
   adblNewTWS(UBound(m_adblTWS) + 1) = dblTws
   ReDim tab(UBound(m_adblTWS) + 1)(UBound(m_adblTWA(0)))
   ReDim values(UBound(m_adblTWS) + 1)(UBound(m_adblTWA(0)))
   For iCol = 0 To UBound(m_adblTWA(UBound(m_adblTWS)))
    tab(UBound(m_adblTWS) + 1)(iCol) = m_adblTWA(UBound(m_adblTWS))(iCol) + (((m_adblTWA(UBound(m_adblTWS))(iCol) - m_adblTWA(UBound(m_adblTWS) - 1)(iCol)) * (dblTws - m_adblTWS(UBound(m_adblTWS))) / (m_adblTWS(UBound(m_adblTWS)) - m_adblTWS(UBound(m_adblTWS) - 1))))
    values(UBound(m_adblTWS) + 1)(iCol) = m_adblValues(UBound(m_adblTWS))(iCol) + (((m_adblValues(UBound(m_adblTWS))(iCol) - m_adblValues(UBound(m_adblTWS) - 1)(iCol)) * (dblTws - m_adblTWS(UBound(m_adblTWS))) / (m_adblTWS(UBound(m_adblTWS)) - m_adblTWS(UBound(m_adblTWS) - 1))))
   Next
  Else

   ' Between two speeds, rows are copied until the next speed exceeds dblTws; that index becomes
   ' iNewTws. The new row is interpolated linearly between rows iNewTws - 1 and iNewTws, e.g. 8
   ' and 12 with 6.0 and 7.0 give 6.5 at 10, and the remaining rows then shift down by one.
   Dim iNewTws As Integer = -1

   For iTws As Integer = 0 To UBound(m_adblTWS) - 1
    adblNewTWS(iTws) = m_adblTWS(iTws)
    ReDim tab(iTws)(UBound(m_adblTWA(0)))
    ReDim values(iTws)(UBound(m_adblTWA(0)))
    For iCol = 0 To UBound(m_adblTWA(0))
     tab(iTws)(iCol) = m_adblTWA(iTws)(iCol)
     values(iTws)(iCol) = m_adblValues(iTws)(iCol)
    Next
    If m_adblTWS(iTws + 1) > dblTws Then iNewTws = iTws + 1 : Exit For
   Next

   adblNewTWS(iNewTws) = dblTws
   ReDim tab(iNewTws)(UBound(m_adblTWA(0)))
   ReDim values(iNewTws)(UBound(m_adblTWA(0)))
   For iCol = 0 To UBound(m_adblTWA(UBound(m_adblTWS)))
    tab(iNewTws)(iCol) = m_adblTWA(iNewTws - 1)(iCol) + (((m_adblTWA(iNewTws)(iCol) - m_adblTWA(iNewTws - 1)(iCol)) * (dblTws - m_adblTWS(iNewTws - 1))) / (m_adblTWS(iNewTws) - m_adblTWS(iNewTws - 1)))
    values(iNewTws)(iCol) = m_adblValues(iNewTws - 1)(iCol) + (((m_adblValues(iNewTws)(iCol) - m_adblValues(iNewTws - 1)(iCol)) * (dblTws - m_adblTWS(iNewTws - 1)) / (m_adblTWS(iNewTws) - m_adblTWS(iNewTws - 1))))
   Next

   For iTws As Integer = iNewTws To UBound(m_adblTWS)
    adblNewTWS(iTws + 1) = m_adblTWS(iTws)
    ReDim tab(iTws + 1)(UBound(m_adblTWA(0)))
    ReDim values(iTws + 1)(UBound(m_adblTWA(0)))
    For iCol = 0 To UBound(m_adblTWA(0))
     tab(iTws + 1)(iCol) = m_adblTWA(iTws)(iCol)
     values(iTws + 1)(iCol) = m_adblValues(iTws)(iCol)
    Next
   Next

  End If

  ' Fresh dictionaries are rebuilt from the new arrays; here duplicate keys are silently skipped,
  ' keeping the first row or column.
  m_dicTWSIndex = New Dictionary(Of Double, Integer)
  m_dicTWAIndex = New Dictionary(Of String, Integer)
  m_adblTWS = adblNewTWS
  m_adblTWA = tab
  m_adblValues = values

  ReDim m_adblValueTable(UBound(TWS), UBound(m_adblTWA(0)))
  ReDim m_adblTWATable(UBound(TWS), UBound(m_adblTWA(0)))

  For iRow = 0 To UBound(TWS)
   Try : m_dicTWSIndex.Add(TWS(iRow), iRow) : Catch ex As Exception : End Try

   For jCol As Integer = 0 To UBound(m_adblTWA(iRow))
    Try : m_dicTWAIndex.Add(TWS(iRow) & "_" & m_adblTWA(iRow)(jCol), jCol) : Catch ex As Exception : End Try

    m_adblTWATable(iRow, jCol) = m_adblTWA(iRow)(jCol)
    m_adblValueTable(iRow, jCol) = m_adblValues(iRow)(jCol)
   Next
  Next

 End Sub

 ''' <summary>
 ''' Removes the row with the given speed and rebuilds the copies and dictionaries the same way as
 ''' the insert. It does nothing without a table, for a speed not present, for a negative speed, or
 ''' when only one row is left.
 ''' </summary>
 Public Sub RemoveTWS_BeforeInitialize(ByVal dblTws As Double)

  If IsNothing(m_adblTWS) Then Exit Sub
  If Not m_adblTWS.Contains(dblTws) Then Exit Sub
  If m_adblTWS.Length = 1 Then Exit Sub
  If dblTws < 0 Then Exit Sub

  Dim iRow As Integer, iCol As Integer

  ' The new arrays are one row shorter; rows are copied in order, skipping the matching speed, so
  ' after the removed row iCurRow trails iTws by one.
  Dim adblNewTWS(UBound(m_adblTWS) - 1) As Double
  Dim tab(UBound(m_adblTWS) - 1)() As Double
  Dim values(UBound(m_adblTWS) - 1)() As Double

  Dim iCurRow As Integer = -1

  For iTws As Integer = 0 To UBound(m_adblTWS)
   If m_adblTWS(iTws) = dblTws Then Continue For
   iCurRow = iCurRow + 1
   adblNewTWS(iCurRow) = m_adblTWS(iTws)
   ReDim tab(iCurRow)(UBound(m_adblTWA(0)))
   ReDim values(iCurRow)(UBound(m_adblTWA(0)))
   For iCol = 0 To UBound(m_adblTWA(0))
    tab(iCurRow)(iCol) = m_adblTWA(iTws)(iCol)
    values(iCurRow)(iCol) = m_adblValues(iTws)(iCol)
   Next
  Next

  m_dicTWSIndex = New Dictionary(Of Double, Integer)
  m_dicTWAIndex = New Dictionary(Of String, Integer)
  m_adblTWS = adblNewTWS
  m_adblTWA = tab
  m_adblValues = values

  ' The width again comes from the new row 0.
  ReDim m_adblValueTable(UBound(TWS), UBound(m_adblTWA(0)))
  ReDim m_adblTWATable(UBound(TWS), UBound(m_adblTWA(0)))

  For iRow = 0 To UBound(TWS)
   Try : m_dicTWSIndex.Add(TWS(iRow), iRow) : Catch ex As Exception : End Try

   For jCol As Integer = 0 To UBound(m_adblTWA(iRow))
    Try : m_dicTWAIndex.Add(TWS(iRow) & "_" & m_adblTWA(iRow)(jCol), jCol) : Catch ex As Exception : End Try

    m_adblTWATable(iRow, jCol) = m_adblTWA(iRow)(jCol)
    m_adblValueTable(iRow, jCol) = m_adblValues(iRow)(jCol)
   Next
  Next

 End Sub

End Class
End Namespace
