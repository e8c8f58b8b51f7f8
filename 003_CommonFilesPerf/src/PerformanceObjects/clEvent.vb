Imports CommonFilesPerf.PerformanceObjects
Imports System.IO
Imports CommonFilesUtil.modUtilities

Namespace PerformanceObjects
Public Class clEvent
  Public DateTime As Date
  Public EventType As EventTypeEnum = EventTypeEnum.MiscEvent
  Private m_Attribute As String = ""
  Public Comments As String = "" 'formerly Note
  Public PhotoPath As String = "" 'Path to photo that is an event

  Public Sub New()
    DateTime = Date.MinValue
    m_Attribute = ""
    Comments = ""
  End Sub

  Public Sub New(ByVal arrPvFromList_ As List(Of String))
    Me.New()

    ' A Nothing list becomes empty, so m_PvFromList is never Nothing after this constructor.
    If IsNothing(arrPvFromList_) Then arrPvFromList_ = New List(Of String)
    m_PvFromList = arrPvFromList_
  End Sub

  Public Property Attribute() As String
    Get
      Attribute = m_Attribute
    End Get
    Set(ByVal Value As String)
      m_Attribute = Value

      ' Set EventType before Attribute: only the cache for the current type is rebuilt here. For
      ' sails, clearing the flag and then reading SailsUp re-parses at once.
      If EventType = EventTypeEnum.SailsUp Then
        bSailsUpLoaded = False 'indicate that SU arrays need to be re-loaded
        Dim SU As clSailsUp = Me.SailsUp
      ElseIf EventType = EventTypeEnum.ManualEntry Then
        LoadManualEntryVarsFromAttribute()
        bManualEntryLoaded = True 'not necessarily a good assumption since the value was assigned here, but...
      End If
    End Set
  End Property

  'Returns a value of -1 if this is not a race event
  Public ReadOnly Property RaceOrMarkNum() As Integer
    Get
      ' Returns -1 for non-race events and for attributes that are not a number once the dogleg
      ' text is removed.
      Try
        If IsRaceEvent() = False Then Return -1
        Return CInt(Attribute.ToUpper.Replace(My.Resources.DogLeg, "")) 'DogLegs are just race marks with DG in the Attribute...a DogLeg / race does not have a value of "257" like we used to have
      Catch ex As Exception
        Return -1
      End Try
    End Get
  End Property

  Public ReadOnly Property IsDogLeg() As Boolean
    Get
      Return Attribute.ToUpper.Contains(My.Resources.DogLeg)
    End Get
  End Property

  Public ReadOnly Property DateTimeStr() As String
    Get
      Return Me.DateTimeStr(False)
    End Get
  End Property

  Public ReadOnly Property DateTimeStr(ByVal bHideDate As Boolean) As String
    Get
      If bHideDate Then Return DateTime.ToString(My.Resources.TimeFormat)
      Return DateTime.ToString(My.Resources.DateTimeFormat)
    End Get
  End Property

  Public ReadOnly Property Name() As String
    Get
      Return EventType.ToString()
    End Get
  End Property

  Private m_SailsUp As New clSailsUp
  Private bSailsUpLoaded As Boolean = False 'we have not yet called up the sails up values from the attribute

  Private m_ManualEntryVars As New clManualEntryValues
  Private bManualEntryLoaded As Boolean = False 'we have not yet called up the manual entry values from the attribute

  Private m_PvFromList As List(Of String) = Nothing 'This list is used to determine if the value for the variable is an external ID and will not be specified explicitly in the attribute. ID should be as toString returned.

  Public Property LabelAlign() As LabelAlignmentEnum
    Get
      Return m_LabelAlign
    End Get
    Set(ByVal value As LabelAlignmentEnum)
      m_LabelAlign = value
    End Set
  End Property

  Private m_LabelAlign As LabelAlignmentEnum = LabelAlignmentEnum.Top

  Public Property SailsUp() As clSailsUp
    Get
      If bSailsUpLoaded = False Then 'just pull the SU values from the attribute
        m_SailsUp = New clSailsUp
        Dim s() As String = Split(Attribute, My.Resources.CommaDelim)

        Try
          If InStr(s(0), My.Resources.DelimCOLON) Then
            ' The reef text must be removed before the colon split, or CInt on the count would
            ' throw and the catch below would blank the mainsail.
            s(0) = s(0).Replace(My.Resources.Reef, "")
            Dim s2 As String() = Split(s(0), My.Resources.DelimCOLON)
            m_SailsUp.Mainsail = s2(0)
            m_SailsUp.MainsailReef = CInt(s2(1))
          Else
            m_SailsUp.Mainsail = s(0)
            m_SailsUp.MainsailReef = 0
          End If
        Catch ex As Exception
          m_SailsUp.Mainsail = ""
          m_SailsUp.MainsailReef = 0
          m_SailsUp.idMainsail = 0
        End Try

        If s.Length >= 2 Then
          Try
            m_SailsUp.Headsail = s(1)
          Catch ex As Exception
            m_SailsUp.Headsail = ""
            m_SailsUp.idHeadsail = 0
          End Try
        End If

        If s.Length >= 3 Then
          Try
            m_SailsUp.Staysail = s(2)
          Catch ex As Exception
            m_SailsUp.Staysail = ""
            m_SailsUp.idStaysail = 0
          End Try
        End If

        If s.Length >= 4 Then
          Try
            m_SailsUp.Spinnaker = s(3)
          Catch ex As Exception
            m_SailsUp.Spinnaker = ""
            m_SailsUp.idSpinnaker = 0
          End Try
        End If
      End If
      bSailsUpLoaded = True
      SailsUp = m_SailsUp
    End Get
    Set(ByVal value As clSailsUp)
      If IsNothing(value) Then value = New clSailsUp
      m_SailsUp = value
      ' Always writes four comma-separated fields, empty ones included, so the getter finds each
      ' sail at a fixed position. The reef count follows the colon delimiter and is closed by the
      ' reef text only when above zero; the getter strips the reef text before splitting on the
      ' colon.
      m_Attribute = m_SailsUp.Mainsail & IIf(m_SailsUp.MainsailReef > 0, My.Resources.DelimCOLON & CStr(m_SailsUp.MainsailReef) & My.Resources.Reef, "") & My.Resources.CommaDelim & m_SailsUp.Headsail & My.Resources.CommaDelim & m_SailsUp.Staysail & My.Resources.CommaDelim & m_SailsUp.Spinnaker
      bSailsUpLoaded = True 'indicate that SU arrays are up to date wrt the Attribute
    End Set
  End Property

  '-----------------------------------------------------------------
  '   Purpose: Populate the clManualEntryValues object with values from the attribute
  '      Date: 1/22/2016
  '-----------------------------------------------------------------
  Private Sub LoadManualEntryVarsFromAttribute()
    m_ManualEntryVars = New clManualEntryValues

    Dim s() As String = Split(Attribute, My.Resources.CommaDelim)

    If IsNothing(s) Then Exit Sub
    If s.Length = 0 Then Exit Sub

    Dim iNdx As Integer
    For iNdx = 0 To UBound(s)
      ' Entries without the colon delimiter, such as the empty one after a trailing comma, are
      ' skipped.
      If s(iNdx).Contains(My.Resources.ColonDelim) = False Then Continue For
      'otherwise, we have a variable in the format name:value 
      Dim sVar() As String = Split(s(iNdx), My.Resources.ColonDelim)
      Dim bAddFromList As Boolean = False
      Try
        ' A non-numeric value, or a name listed in m_PvFromList, is kept as list text rather than a Double.
        ' m_PvFromList is Nothing after the default constructor, so then only non-numeric values go to the
        ' list.
        If Not IsNumeric(sVar(1)) OrElse (Not IsNothing(m_PvFromList) AndAlso m_PvFromList.Contains(sVar(0))) Then bAddFromList = True
        If bAddFromList = False Then
          m_ManualEntryVars(sVar(0)) = CDbl(sVar(1))

          '793
          'GPS & log frequency are added by the attribute symbol
        Else
          m_ManualEntryVars.ValueFromList(sVar(0)) = sVar(1)
        End If

      Catch ex As Exception
      End Try
    Next iNdx
  End Sub

  Public Sub CleanUpManualEntryValues(ByVal dcPV_ As Dictionary(Of String, clPerfVariable))
    ' Taken before the loop, so removing variables below does not disturb the iteration.
    Dim vVar() As String = m_ManualEntryVars.GetVariables

    If IsNothing(dcPV_) Then Exit Sub
    If dcPV_.Count = 0 Then Exit Sub

    If IsNothing(vVar) Then Exit Sub

    Dim iNdx As Integer
    For iNdx = 0 To UBound(vVar)
      If dcPV_.ContainsKey(vVar(iNdx)) = False Then 'this variable has been removed from the performance file
        m_ManualEntryVars.RemoveVariable(vVar(iNdx))
      Else 'the variable exists, but is it now an autocalc?
        Dim PV As clPerfVariable = dcPV_.Item(vVar(iNdx))
        If PV.IsManualEntry = False Then
          m_ManualEntryVars.RemoveVariable(vVar(iNdx))
        Else

          '1201 Changing a variable from Auto to FromList on the Perf Settings page
          If PV.VariableType = PerfVarTypeEnum.FromList Then
            Dim sOldVal As String = ""
            If IsNothing(m_ManualEntryVars.Value(vVar(iNdx))) = False Then sOldVal = m_ManualEntryVars.Value(vVar(iNdx))

            If m_ManualEntryVars.IsNumericValue(vVar(iNdx)) Then
              m_ManualEntryVars.RemoveVariable(vVar(iNdx))
            End If
            If Not sOldVal = "" Then
              ' A list value may be a label or an external ID; it is kept only if the formula text
              ' contains it, otherwise the default value is used.
              If PV.CalculationFormula.Contains(sOldVal) Then 'a ValueFromList variable can have a label or externalID as its value. Check whether the Formula has those labels or Ids and then set set the value. 
                m_ManualEntryVars.Value(vVar(iNdx)) = sOldVal
                Continue For
              End If
            End If
            m_ManualEntryVars.Value(vVar(iNdx)) = PV.DefaultValue

          Else
            ' A numeric variable left holding text becomes NaN instead of being removed.
            If IsNumeric(m_ManualEntryVars.Value(vVar(iNdx))) = False Then
              'it should not be valuefromlist, because if it is, the value (if any) is supposed to be an ID number, which clEvent.LoadManualEntryVarsFromAttribute() will have naturally found as a name-value pair in the attribute when it extracted the values to m_ManualEntryVars
              m_ManualEntryVars.Value(vVar(iNdx)) = Double.NaN
            End If
          End If
        End If
      End If
    Next iNdx

    ' Writes the cleaned values back as text; for a ManualEntry event the setter then re-parses
    ' them into m_ManualEntryVars.
    Attribute = m_ManualEntryVars.ToAttribute
  End Sub

  Public Property ManualEntryVars() As clManualEntryValues
    Get
      If bManualEntryLoaded = False Then 'just pull the ME values from the attribute
        LoadManualEntryVarsFromAttribute()

        bManualEntryLoaded = True 'indicate that SU arrays are up to date wrt the Attribute
      End If
      Return m_ManualEntryVars
    End Get
    Set(ByVal value As clManualEntryValues)
      ' Nothing is ignored, keeping the current values and attribute.
      If IsNothing(value) Then Exit Property
      m_ManualEntryVars = value
      m_Attribute = ""
      Dim sVar() As String = m_ManualEntryVars.GetVariables
      If IsNothing(sVar) = False Then
        Dim iNdx As Integer
        For iNdx = 0 To UBound(sVar)
          ' Every pair ends with a comma, so two variables give name, colon, value, comma, twice
          ' over.
          m_Attribute &= sVar(iNdx) & My.Resources.ColonDelim & m_ManualEntryVars(sVar(iNdx)) & My.Resources.CommaDelim 'NOTE: leave trailing commas...they are needed! 
        Next iNdx
      End If
      bManualEntryLoaded = True 'indicate that SU arrays are up to date wrt the Attribute
    End Set
  End Property

  Public Function IsRaceEvent() As Boolean
    Return EventType = EventTypeEnum.RaceStartGun Or EventType = EventTypeEnum.RaceMark Or EventType = EventTypeEnum.RaceFinish
  End Function
  Public Function IsSailsUpEvent() As Boolean
    Return EventType = EventTypeEnum.SailsUp
  End Function
  Public Function IsManualEntryEvent() As Boolean
    Return EventType = EventTypeEnum.ManualEntry
  End Function
  Public Function IsPhotoEvent() As Boolean
    Return EventType = EventTypeEnum.PhotoEvent
  End Function
  Public Function IsBalanceEvent() As Boolean
    Return EventType = EventTypeEnum.GoodBalance Or EventType = EventTypeEnum.BadBalance
  End Function
  Public Function IsTestingEvent() As Boolean
    Return EventType = EventTypeEnum.StartTesting Or EventType = EventTypeEnum.StopTesting
  End Function
  Public ReadOnly Property HasValidPhotoPath() As Boolean
    Get
      If PhotoPath = "" Then Return False
      ' The extension match ignores case; the file must exist at call time.
      Return File.Exists(PhotoPath) AndAlso _
          (Path.GetExtension(PhotoPath).ToLower = ".jpg" Or _
          Path.GetExtension(PhotoPath).ToLower = ".png" Or _
          Path.GetExtension(PhotoPath).ToLower = ".bmp" Or _
          Path.GetExtension(PhotoPath).ToLower = ".gif")
    End Get
  End Property

  Public Function isEqualTo(ev As clEvent)
    If IsNothing(ev) Then Return False
    If ev.DateTime <> Me.DateTime Then Return False
    If ev.EventType <> Me.EventType Then Return False
    ' m_Attribute is the Attribute backing field. PhotoPath and LabelAlign are not compared.
    If ev.m_Attribute <> Attribute Then Return False
    If ev.Comments <> Me.Comments Then Return False
    Return True
  End Function

  ''' <summary>
  ''' Attribute and comments are not compared.
  ''' </summary>
  Public Function sameTimeAndType(ev As clEvent)
    If IsNothing(ev) Then Return False
    If ev.DateTime <> Me.DateTime Then Return False
    If ev.EventType <> Me.EventType Then Return False
    Return True
  End Function

  ''' <summary>
  ''' Fields are copied directly, bypassing the Attribute setter, so nothing is re-parsed and the
  ''' cached values carry over with their flags. m_PvFromList is not copied; the copy's list stays Nothing.
  ''' </summary>
  Public Function Copy() As clEvent
    Dim EV As New clEvent
    EV.DateTime = DateTime
    EV.EventType = EventType
    EV.m_Attribute = Attribute
    EV.Comments = Comments
    EV.PhotoPath = PhotoPath


    EV.m_SailsUp = m_SailsUp.Copy
    EV.bSailsUpLoaded = bSailsUpLoaded

    EV.m_ManualEntryVars = m_ManualEntryVars.Copy
    EV.bManualEntryLoaded = bManualEntryLoaded

    EV.m_LabelAlign = m_LabelAlign

    Return EV
  End Function

  Public Function Label() As String
    Return DateTimeStr & My.Resources.CommaDelim & Name
  End Function

  Public Function LabelWithAttr() As String
    Return LabelWithAttr(Nothing)
  End Function

  Public Function LabelWithAttr(ByVal PrevPerfVal As clManualEntryValues) As String
    Return LabelWithAttr(PrevPerfVal, False)
  End Function

  'PrevPerfVal should be the most recent spline point values 
  Public Function LabelWithAttr(ByVal PrevPerfVal As clManualEntryValues, ByVal bHideDate As Boolean) As String
    Dim s As String = DateTimeStr(bHideDate) & My.Resources.CommaDelim & Name
    If EventType = EventTypeEnum.SailsUp Then
      s &= My.Resources.CommaDelim & SailsUp.Label
    ElseIf EventType = EventTypeEnum.ManualEntry Then
      Try
        If IsNothing(PrevPerfVal) Then
          s &= My.Resources.CommaDelim & ManualEntryVars.Label
        Else
          s &= My.Resources.CommaDelim & ManualEntryVars.LabelChanges(PrevPerfVal)
        End If
      Catch ex As Exception
        s &= My.Resources.CommaDelim & Attribute
      End Try
    Else
      s &= My.Resources.CommaDelim & Attribute
    End If
    Return s
  End Function


End Class
End Namespace
