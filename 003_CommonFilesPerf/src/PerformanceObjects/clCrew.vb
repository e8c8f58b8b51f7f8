' Holds crew data for performance records: clCrew is one crew member, and clCrewList is a crew
' roster whose Crew array is pre-filled with one clCrew for each entry of
' PerfConstants.CREW_POSITION_NAME_VOR70. The default Value property reads and writes clCrew
' fields by name, ignoring case. That lets callers fill a member from a data row column by column.
' SimplePositionName takes the short part of the assigned position name.
Namespace PerformanceObjects

    Public Class clCrew
        Public idCrew As Long
        Public IsActive As Boolean
        Public FirstName As String
        Public LastName As String
        Public Nickname As String
        Public Positions As String
        Public Phone1 As String
        Public Phone2 As String
        Public Email1 As String
        Public Email2 As String
        Public CrewWeight As Double
        Public PositionName As String

        Public Sub New()
            IsActive = True
            FirstName = ""
            LastName = ""
            Nickname = ""
            Positions = ""
            Phone1 = ""
            Phone2 = ""
            Email1 = ""
            Email2 = ""
            PositionName = ""
        End Sub

        ''' <summary>
        ''' Names are lower-cased before matching, so "FirstName" and "FIRSTNAME" both reach
        ''' FirstName. On read, an unknown name returns "" rather than throwing.
        ''' </summary>
        Default Public Property Value(ByVal PropName As String) As Object
            Get
                Dim i As String = LCase(PropName)
                Select Case i
                    Case "idcrew" : Return idCrew
                    Case "isactive" : Return IsActive
                    Case "firstname" : Return FirstName
                    Case "lastname" : Return LastName
                    Case "nickname" : Return Nickname
                    Case "phone1" : Return Phone1
                    Case "phone2" : Return Phone2
                    Case "email1" : Return Email1
                    Case "email2" : Return Email2
                    Case "crewweight" : Return CrewWeight
                    Case "positionname" : Return PositionName
                    Case "positions" : Return Positions
                    Case Else : Return ""
                End Select
            End Get
            Set(ByVal value As Object)
                Try
                    ' A DBNull value leaves the field as it was, so a null database column keeps
                    ' the constructor default such as "".
                    If TypeOf (value) Is DBNull Then Exit Property
                    ' An unknown name matches no case and changes nothing. A value that cannot be
                    ' converted to the field's type raises an exception, which the empty Catch
                    ' swallows, so the field also stays unchanged.
                    Select Case LCase(PropName)
                        ' The value goes through a string and is then converted implicitly to
                        ' Long, so both 7 and "7" store 7.
                        Case "idcrew" : idCrew = CStr(value)
                        Case "isactive" : IsActive = value
                        Case "firstname" : FirstName = value
                        Case "lastname" : LastName = value
                        Case "nickname" : Nickname = value
                        Case "phone1" : Phone1 = value
                        Case "phone2" : Phone2 = value
                        Case "email1" : Email1 = value
                        Case "email2" : Email2 = value
                        Case "crewweight" : CrewWeight = value
                        Case "positionname" : PositionName = value
                        Case "positions" : Positions = value
                    End Select
                Catch ex As Exception

                End Try
            End Set
        End Property

        Public ReadOnly Property SimplePositionName As String
            Get
                Try
                    ' Takes the segment after the first hyphen, so "A-B-C" gives "B". A name with
                    ' no hyphen yields a one-element array, and index 1 throws, which the Catch
                    ' turns into "".
                    Return Split(PositionName, "-")(1)
                Catch ex As Exception
                    Return ""
                End Try
            End Get
        End Property


    End Class

    Public Class clCrewList
        Public idCrewList As Long = 0
        Public Name As String = ""
        Public dtDate As Date
        Public BoatName As String
        Public CreatedBy As String = ""
        Public ExtraCrew As String = ""
        Public ExtraCrewWeight As Double = 0
        Public TotalCrewWeight As Double = 0
        Public TargetCrewWeight As Double = 0
        Public Crew() As clCrew
        Public ChaseBoat As String = ""
        Public DockInTime As String = ""
        Public DockOutTime As String = ""
        Public ShoreContact As String = ""

        Public Sub New()
            ' Sizes Crew to match the constant array, so Crew(i) lines up with position i of that
            ' list.
            ReDim Me.Crew(UBound(PerfConstants.CREW_POSITION_NAME_VOR70))
            For i As Integer = 0 To UBound(PerfConstants.CREW_POSITION_NAME_VOR70)
                Me.Crew(i) = New clCrew
                Me.Crew(i).PositionName = PerfConstants.CREW_POSITION_NAME_VOR70(i)
            Next
        End Sub
    End Class

End Namespace
