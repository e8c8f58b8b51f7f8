' Holds one sail's record as public fields and offers several ways to work with it: copying,
' field-by-field comparison, generic access by property name, colour lookup, and a check against
' crossover element lists. PropIntToName turns an index into a field name that Value and ValueType
' both accept. Callers can therefore walk every field generically, reading or writing through
' Value and asking ValueType how to treat the result. IsDifferent and Difference test the same
' fields in the same order, so Difference returns "" exactly when IsDifferent returns False,
' unless one of the differing strings is Nothing. The crossover check first loads elements from a
' file or takes a list, then checks the sail's type and name against it.
Namespace PerformanceObjects
    Public Class clSail
        ''' <summary>
        ''' Highest index that PropIntToName maps to a name. Indexes 0 through 32 each have a name,
        ''' so a loop For i = 0 To NUM_PROPERTIES, with the bound inclusive, visits every entry.
        ''' </summary>
        Public Const NUM_PROPERTIES As Integer = 32

        Public idSail As Long
        Public SailName As String
        Public Version As Integer
        Public SailType As clSailType
        Public IsCurrent As Boolean
        Public Location As String
        Public DateVersionCreated As Date
        Public CreatedBy As String
        Public DateDeclared As Date
        Public IsDeclared As Boolean
        Public DeclaredType As String
        Public DateMeasured As Date
        Public IsMeasured As Boolean
        Public MeasurementNumbers As String
        Public SailMakerBrand As String
        Public Weight As Double
        Public WeightWhenOnboard As Double
        Public OE_Number_3DL As String
        Public TWS_WindRangeMin As Double
        Public TWS_WindRangeMax As Double
        Public TWA_WindRangeMin As Double
        Public TWA_WindRangeMax As Double
        Public CrossoverBezier As String
        Public Material As String
        Public SailCondition As Integer
        Public Luff As Double
        Public Leech As Double
        Public Foot As Double
        Public Head As Double
        Public Area As Double
        Public SHW As Double
        Public HLP_RLP As Double
        Public Comments As String

        ''' <summary>
        ''' Read only through Value for TotalFlightHours, Tacks and Jibes. Clone does not copy it
        ''' and neither comparison looks at it.
        ''' </summary>
        Public Stats As clSailStats

        ''' <summary>
        ''' Starts as Nothing here, is not copied by Clone, and is not read anywhere in this class.
        ''' </summary>
        Public XOElement As CommonFilesUtil.clCrossoverElement

        ''' <summary>
        ''' Sets every field to a defined value so the comparison and Value members can dereference
        ''' SailType and Stats on a fresh sail without a null check.
        ''' </summary>
        Public Sub New()
            idSail = 0
            SailName = ""
            Version = 0
            ' A fresh sail has a non-Nothing SailType. IsDifferent, Difference and the SailType
            ' cases of Value read or write its members directly and would throw if it were
            ' Nothing.
            SailType = New clSailType
            IsCurrent = True
            Location = "Active Inventory"
            CreatedBy = ""

            DateDeclared = #1/1/2010#
            IsDeclared = False
            DeclaredType = "Site"
            DateMeasured = #1/1/2010#
            IsMeasured = False
            MeasurementNumbers = ""

            SailMakerBrand = ""
            Weight = 0
            WeightWhenOnboard = 0
            OE_Number_3DL = ""
            TWS_WindRangeMin = 0
            ' Default wind ranges cover the whole span this class uses: true wind speed 0 to 50
            ' and true wind angle 0 to 180.
            TWS_WindRangeMax = 50
            TWA_WindRangeMin = 0.0
            TWA_WindRangeMax = 180.0
            CrossoverBezier = ""
            Material = ""
            SailCondition = 0
            Luff = 0
            Leech = 0
            Foot = 0
            Head = 0
            Area = 0
            SHW = 0
            HLP_RLP = 0

            Comments = ""

            Stats = New clSailStats
            XOElement = Nothing

            DateVersionCreated = Nothing 'no version
            ' This overrides the literal assigned earlier in the constructor. A new sail therefore
            ' ends with DateDeclared at the default Date value (Date.MinValue), the same as
            ' DateVersionCreated, while DateMeasured keeps its literal.
            DateDeclared = Nothing
        End Sub

        ''' <summary>
        ''' Copies every scalar field one by one, and builds a separate SailType copy. Stats is not
        ''' copied: the clone keeps the fresh clSailStats from its own constructor. XOElement is
        ''' also not copied, so the clone's XOElement stays Nothing.
        ''' </summary>
        Public Function Clone() As clSail
            Dim X As clSail
            X = New clSail
            X.idSail = Me.idSail
            X.SailName = Me.SailName
            X.Version = Me.Version
            ' The clone gets its own clSailType, so setting SailType.Name through either sail
            ' leaves the other as it was.
            X.SailType = If(IsNothing(Me.SailType), Nothing, New clSailType With {.idSailType = Me.SailType.idSailType, .Name = Me.SailType.Name, .Group = Me.SailType.Group, .IsStaysail = Me.SailType.IsStaysail, .ColourCode = Me.SailType.ColourCode})
            X.IsCurrent = Me.IsCurrent
            X.Location = Me.Location
            X.DateVersionCreated = Me.DateVersionCreated
            X.CreatedBy = Me.CreatedBy

            X.DateDeclared = Me.DateDeclared
            X.IsDeclared = Me.IsDeclared
            X.DeclaredType = Me.DeclaredType
            X.DateMeasured = Me.DateMeasured
            X.IsMeasured = Me.IsMeasured
            X.MeasurementNumbers = Me.MeasurementNumbers

            X.SailMakerBrand = Me.SailMakerBrand
            X.Weight = Me.Weight
            X.WeightWhenOnboard = Me.WeightWhenOnboard
            X.OE_Number_3DL = Me.OE_Number_3DL
            X.TWS_WindRangeMin = Me.TWS_WindRangeMin
            X.TWS_WindRangeMax = Me.TWS_WindRangeMax
            X.TWA_WindRangeMin = Me.TWA_WindRangeMin
            X.TWA_WindRangeMax = Me.TWA_WindRangeMax
            X.CrossoverBezier = Me.CrossoverBezier
            X.Material = Me.Material
            X.SailCondition = Me.SailCondition
            X.Luff = Me.Luff
            X.Leech = Me.Leech
            X.Foot = Me.Foot
            X.Head = Me.Head
            X.Area = Me.Area
            X.SHW = Me.SHW
            X.HLP_RLP = Me.HLP_RLP

            X.Comments = Me.Comments
            Return X
        End Function

        ''' <summary>
        ''' Returns True at the first field that differs. idSail and CrossoverBezier are not
        ''' compared, so two sails that differ only in those fields count as equal. ToSail must not
        ''' be Nothing.
        ''' </summary>
        Public Function IsDifferent(ToSail As clSail) As Boolean
            If SailName <> ToSail.SailName Then Return True
            If Version <> ToSail.Version Then Return True
            ' Only the type name is compared, not the type's group or id. This throws
            ' NullReferenceException if either sail's SailType is Nothing, which Clone produces
            ' when the source SailType was Nothing.
            If SailType.Name <> ToSail.SailType.Name Then Return True
            If IsCurrent <> ToSail.IsCurrent Then Return True
            If Location <> ToSail.Location Then Return True
            If DateVersionCreated <> ToSail.DateVersionCreated Then Return True
            If CreatedBy <> ToSail.CreatedBy Then Return True

            If DateDeclared <> ToSail.DateDeclared Then Return True
            If IsDeclared <> ToSail.IsDeclared Then Return True
            If DeclaredType <> ToSail.DeclaredType Then Return True
            If DateMeasured <> ToSail.DateMeasured Then Return True
            If IsMeasured <> ToSail.IsMeasured Then Return True
            If MeasurementNumbers <> ToSail.MeasurementNumbers Then Return True

            If SailMakerBrand <> ToSail.SailMakerBrand Then Return True
            ' Doubles are compared exactly, so a weight of 12.5 against 12.500001 counts as a
            ' difference. VB string comparison with <> treats Nothing and "" as equal in the
            ' string checks.
            If Weight <> ToSail.Weight Then Return True
            If WeightWhenOnboard <> ToSail.WeightWhenOnboard Then Return True
            If OE_Number_3DL <> ToSail.OE_Number_3DL Then Return True
            If TWS_WindRangeMin <> ToSail.TWS_WindRangeMin Then Return True
            If TWS_WindRangeMax <> ToSail.TWS_WindRangeMax Then Return True
            If TWA_WindRangeMin <> ToSail.TWA_WindRangeMin Then Return True
            If TWA_WindRangeMax <> ToSail.TWA_WindRangeMax Then Return True
            If Material <> ToSail.Material Then Return True
            If SailCondition <> ToSail.SailCondition Then Return True
            If Luff <> ToSail.Luff Then Return True
            If Leech <> ToSail.Leech Then Return True
            If Foot <> ToSail.Foot Then Return True
            If Head <> ToSail.Head Then Return True
            If Area <> ToSail.Area Then Return True
            If SHW <> ToSail.SHW Then Return True
            If HLP_RLP <> ToSail.HLP_RLP Then Return True
            If Comments <> ToSail.Comments Then Return True

            Return False
        End Function

        ''' <summary>
        ''' Uses the same field order as IsDifferent and reports only the first mismatch, as "Name:
        ''' mine,theirs". For example, Version 2 against Version 3 gives "Version: 2,3". An empty
        ''' result means none of the checked fields differ.
        ''' </summary>
        Public Function Difference(ToSail As clSail) As String
            ' Calling ToString on a string field that is Nothing throws. For example, if this
            ' SailName is Nothing and the other is "A", the comparison is True but building the
            ' message fails.
            If SailName <> ToSail.SailName Then Return "SailName: " & SailName.ToString & "," & ToSail.SailName.ToString
            If Version <> ToSail.Version Then Return "Version: " & Version.ToString & "," & ToSail.Version.ToString
            If SailType.Name <> ToSail.SailType.Name Then Return "SailTypeName: " & SailType.Name.ToString & "," & ToSail.SailType.Name.ToString
            If IsCurrent <> ToSail.IsCurrent Then Return "IsCurrent: " & IsCurrent.ToString & "," & ToSail.IsCurrent.ToString
            If Location <> ToSail.Location Then Return "Location: " & Location.ToString & "," & ToSail.Location.ToString
            If DateVersionCreated <> ToSail.DateVersionCreated Then Return "DateVersionCreated: " & DateVersionCreated.ToString & "," & ToSail.DateVersionCreated.ToString
            If CreatedBy <> ToSail.CreatedBy Then Return "CreatedBy: " & CreatedBy.ToString & "," & ToSail.CreatedBy.ToString

            If DateDeclared <> ToSail.DateDeclared Then Return "DateDeclared: " & DateDeclared.ToString & "," & ToSail.DateDeclared.ToString
            If IsDeclared <> ToSail.IsDeclared Then Return "IsDeclared: " & IsDeclared.ToString & "," & ToSail.IsDeclared.ToString
            If DeclaredType <> ToSail.DeclaredType Then Return "DeclaredType: " & DeclaredType.ToString & "," & ToSail.DeclaredType.ToString
            If DateMeasured <> ToSail.DateMeasured Then Return "DateMeasured: " & DateMeasured.ToString & "," & ToSail.DateMeasured.ToString
            If IsMeasured <> ToSail.IsMeasured Then Return "IsMeasured: " & IsMeasured.ToString & "," & ToSail.IsMeasured.ToString
            If MeasurementNumbers <> ToSail.MeasurementNumbers Then Return "MeasurementNumbers: " & MeasurementNumbers.ToString & "," & ToSail.MeasurementNumbers.ToString

            If SailMakerBrand <> ToSail.SailMakerBrand Then Return "SailMakerBrand: " & SailMakerBrand.ToString & "," & ToSail.SailMakerBrand.ToString
            If Weight <> ToSail.Weight Then Return "Weight: " & Weight.ToString & "," & ToSail.Weight.ToString
            If WeightWhenOnboard <> ToSail.WeightWhenOnboard Then Return "WeightWhenOnboard: " & WeightWhenOnboard.ToString & "," & ToSail.WeightWhenOnboard.ToString
            If OE_Number_3DL <> ToSail.OE_Number_3DL Then Return "OE_Number_3DL: " & OE_Number_3DL.ToString & "," & ToSail.OE_Number_3DL.ToString
            If TWS_WindRangeMin <> ToSail.TWS_WindRangeMin Then Return "TWS_WindRangeMin: " & TWS_WindRangeMin.ToString & "," & ToSail.TWS_WindRangeMin.ToString
            If TWS_WindRangeMax <> ToSail.TWS_WindRangeMax Then Return "TWS_WindRangeMax: " & TWS_WindRangeMax.ToString & "," & ToSail.TWS_WindRangeMax.ToString
            If TWA_WindRangeMin <> ToSail.TWA_WindRangeMin Then Return "TWA_WindRangeMin: " & TWA_WindRangeMin.ToString & "," & ToSail.TWA_WindRangeMin.ToString
            If TWA_WindRangeMax <> ToSail.TWA_WindRangeMax Then Return "TWA_WindRangeMax: " & TWA_WindRangeMax.ToString & "," & ToSail.TWA_WindRangeMax.ToString
            If Material <> ToSail.Material Then Return "Material: " & Material.ToString & "," & ToSail.Material.ToString
            If SailCondition <> ToSail.SailCondition Then Return "SailCondition: " & SailCondition.ToString & "," & ToSail.SailCondition.ToString
            If Luff <> ToSail.Luff Then Return "Luff: " & Luff.ToString & "," & ToSail.Luff.ToString
            If Leech <> ToSail.Leech Then Return "Leech: " & Leech.ToString & "," & ToSail.Leech.ToString
            If Foot <> ToSail.Foot Then Return "Foot: " & Foot.ToString & "," & ToSail.Foot.ToString
            If Head <> ToSail.Head Then Return "Head: " & Head.ToString & "," & ToSail.Head.ToString
            If Area <> ToSail.Area Then Return "Area: " & Area.ToString & "," & ToSail.Area.ToString
            If SHW <> ToSail.SHW Then Return "SHW: " & SHW.ToString & "," & ToSail.SHW.ToString
            If HLP_RLP <> ToSail.HLP_RLP Then Return "HLP_RLP: " & HLP_RLP.ToString & "," & ToSail.HLP_RLP.ToString
            If Comments <> ToSail.Comments Then Return "Comments: " & Comments.ToString & "," & ToSail.Comments.ToString

            Return ""
        End Function

        ''' <summary>
        ''' This is the class's default property, so sail(5) returns "SailType". The index order
        ''' differs from the field declaration order, with IsCurrent at 3 and SailType at 5. Every
        ''' name returned here has a matching case in both Value and ValueType.
        ''' </summary>
        Default Public ReadOnly Property PropIntToName(propNumber As Integer) As String
            Get
                Select Case propNumber
                    Case 0 : Return "idSail"
                    Case 1 : Return "SailName"
                    Case 2 : Return "Version"
                    Case 3 : Return "IsCurrent"
                    Case 4 : Return "Location"
                    Case 5 : Return "SailType"
                    Case 6 : Return "DateVersionCreated"
                    Case 7 : Return "CreatedBy"
                    Case 8 : Return "DateDeclared"
                    Case 9 : Return "IsDeclared"
                    Case 10 : Return "DeclaredType"
                    Case 11 : Return "DateMeasured"
                    Case 12 : Return "IsMeasured"
                    Case 13 : Return "MeasurementNumbers"
                    Case 14 : Return "SailMakerBrand"
                    Case 15 : Return "Weight"
                    Case 16 : Return "WeightWhenOnboard"
                    Case 17 : Return "OE_Number_3DL"
                    Case 18 : Return "TWS_WindRangeMin"
                    Case 19 : Return "TWS_WindRangeMax"
                    Case 20 : Return "TWA_WindRangeMin"
                    Case 21 : Return "TWA_WindRangeMax"
                    Case 22 : Return "CrossoverBezier"
                    Case 23 : Return "Material"
                    Case 24 : Return "SailCondition"
                    Case 25 : Return "Luff"
                    Case 26 : Return "Leech"
                    Case 27 : Return "Foot"
                    Case 28 : Return "Head"
                    Case 29 : Return "Area"
                    Case 30 : Return "SHW"
                    Case 31 : Return "HLP_RLP"
                    Case 32 : Return "Comments"
                End Select
                ' Any index outside 0 to 32, including negative numbers, returns Nothing rather
                ' than raising an error.
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Matching is case-insensitive because both the argument and each case label are
        ''' upper-cased. A PropName of Nothing throws on ToUpper. Reading an unknown name returns
        ''' "". Setting an unknown or read-only name does nothing.
        ''' </summary>
        Public Property Value(PropName As String) As Object
            Get
                Select Case PropName.ToUpper
                    Case "idSail".ToUpper : Return Me.idSail
                    Case "SailName".ToUpper : Return Me.SailName
                    Case "Version".ToUpper : Return Me.Version
                    Case "IsCurrent".ToUpper : Return Me.IsCurrent
                    Case "Location".ToUpper : Return Me.Location
                    ' Returns the clSailType object itself, not its Name. Setting "SailType", by
                    ' contrast, assigns a string to SailType.Name, so a read-then-write round trip
                    ' passes an object where a name is expected.
                    Case "SailType".ToUpper : Return Me.SailType
                    Case "DateVersionCreated".ToUpper : Return Me.DateVersionCreated
                    Case "CreatedBy".ToUpper : Return Me.CreatedBy

                    Case "DateDeclared".ToUpper : Return Me.DateDeclared
                    Case "IsDeclared".ToUpper : Return Me.IsDeclared
                    Case "DeclaredType".ToUpper : Return Me.DeclaredType
                    Case "DateMeasured".ToUpper : Return Me.DateMeasured
                    Case "IsMeasured".ToUpper : Return Me.IsMeasured
                    Case "MeasurementNumbers".ToUpper : Return Me.MeasurementNumbers

                    Case "SailMakerBrand".ToUpper : Return Me.SailMakerBrand
                    Case "Weight".ToUpper : Return Me.Weight
                    Case "WeightWhenOnboard".ToUpper : Return Me.WeightWhenOnboard
                    Case "OE_Number_3DL".ToUpper : Return Me.OE_Number_3DL
                    Case "TWS_WindRangeMin".ToUpper : Return Me.TWS_WindRangeMin
                    Case "TWS_WindRangeMax".ToUpper : Return Me.TWS_WindRangeMax
                    Case "TWA_WindRangeMin".ToUpper : Return Me.TWA_WindRangeMin
                    Case "TWA_WindRangeMax".ToUpper : Return Me.TWA_WindRangeMax
                    Case "CrossoverBezier".ToUpper : Return Me.CrossoverBezier
                    Case "Material".ToUpper : Return Me.Material
                    Case "SailCondition".ToUpper : Return Me.SailCondition
                    Case "Luff".ToUpper : Return Me.Luff
                    Case "Leech".ToUpper : Return Me.Leech
                    Case "Foot".ToUpper : Return Me.Foot
                    Case "Head".ToUpper : Return Me.Head
                    Case "Area".ToUpper : Return Me.Area
                    Case "SHW".ToUpper : Return Me.SHW
                    Case "HLP_RLP".ToUpper : Return Me.HLP_RLP
                    Case "Comments".ToUpper : Return Me.Comments

                        'add start
                    Case "SailTypeGroup".ToUpper : Return Me.SailType.Group
                    Case "SailTypeGroupChar".ToUpper : Return Me.SailType.GroupChar
                        'end add

                        'these are read-only
                    Case "TotalFlightHours".ToUpper
                        ' Stats may be Nothing or its members may fail. Each of these three
                        ' statistics catches any exception and returns 0 instead, so a caller
                        ' cannot tell a real zero from a failure.
                        Try
                            ' The total is passed through MathRound with 1 as the second argument
                            ' before being returned.
                            Return CommonFilesUtil.JalneRel.Misc.MathRound(Me.Stats.TotalFlightHours, 1)
                        Catch ex As Exception
                            Return 0
                        End Try
                    Case "Tacks".ToUpper
                        Try
                            Return Me.Stats.Tacks
                        Catch ex As Exception
                            Return 0
                        End Try
                    Case "Jibes".ToUpper
                        Try
                            Return Me.Stats.Jibes
                        Catch ex As Exception
                            Return 0
                        End Try
                    ' Unknown names return an empty string rather than Nothing or an error, so
                    ' callers that print the result get a blank.
                    Case Else : Return ""
                End Select
            End Get
            Set(Value As Object)
                ' A DBNull value, for example from a database column with no data, leaves the
                ' current field value unchanged instead of overwriting it.
                If TypeOf (Value) Is DBNull Then Exit Property
                Select Case PropName.ToUpper
                    ' Assigning the Object to a typed field relies on VB runtime conversion. A
                    ' value that cannot convert to the field's type, such as a non-numeric string
                    ' for Weight, throws InvalidCastException from this setter.
                    Case "idSail".ToUpper : Me.idSail = Value
                    Case "SailName".ToUpper : Me.SailName = Value
                    Case "Version".ToUpper : Me.Version = Value
                    Case "IsCurrent".ToUpper : Me.IsCurrent = Value
                    Case "Location".ToUpper : Me.Location = Value
                    ' This writes into the clSailType object.
                    Case "SailType".ToUpper : Me.SailType.Name = Value
                    ' The value is first turned into a string with CStr and then converted to
                    ' SailGroupEnum. It is stored on the shared SailType object, not on the sail
                    ' itself.
                    Case "SailTypeGroup".ToUpper : Me.SailType.Group = CType(CStr(Value), SailGroupEnum)
                    Case "SailTypeGroupChar".ToUpper : Me.SailType.GroupChar = CStr(Value)
                    Case "DateVersionCreated".ToUpper : Me.DateVersionCreated = Value
                    Case "CreatedBy".ToUpper : Me.CreatedBy = Value

                    Case "DateDeclared".ToUpper : Me.DateDeclared = Value
                    Case "IsDeclared".ToUpper : Me.IsDeclared = Value
                    Case "DeclaredType".ToUpper : Me.DeclaredType = Value
                    Case "DateMeasured".ToUpper : Me.DateMeasured = Value
                    Case "IsMeasured".ToUpper : Me.IsMeasured = Value
                    Case "MeasurementNumbers".ToUpper : Me.MeasurementNumbers = Value

                    Case "SailMakerBrand".ToUpper : Me.SailMakerBrand = Value
                    Case "Weight".ToUpper : Me.Weight = Value
                    Case "WeightWhenOnboard".ToUpper : Me.WeightWhenOnboard = Value
                    Case "OE_Number_3DL".ToUpper : Me.OE_Number_3DL = Value
                    Case "TWS_WindRangeMin".ToUpper : Me.TWS_WindRangeMin = Value
                    Case "TWS_WindRangeMax".ToUpper : Me.TWS_WindRangeMax = Value
                    Case "TWA_WindRangeMin".ToUpper : Me.TWA_WindRangeMin = Value
                    Case "TWA_WindRangeMax".ToUpper : Me.TWA_WindRangeMax = Value
                    Case "CrossoverBezier".ToUpper : Me.CrossoverBezier = Value
                    Case "Material".ToUpper : Me.Material = Value
                    Case "SailCondition".ToUpper : Me.SailCondition = Value
                    Case "Luff".ToUpper : Me.Luff = Value
                    Case "Leech".ToUpper : Me.Leech = Value
                    Case "Foot".ToUpper : Me.Foot = Value
                    Case "Head".ToUpper : Me.Head = Value
                    Case "Area".ToUpper : Me.Area = Value
                    Case "SHW".ToUpper : Me.SHW = Value
                    Case "HLP_RLP".ToUpper : Me.HLP_RLP = Value
                    Case "Comments".ToUpper : Me.Comments = Value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Returns a type name as a string for generic callers. Every numeric field, including the
        ''' integer and long ones, is reported as "Double". Booleans are reported as "Boolean" and
        ''' dates as "DateTime".
        ''' </summary>
        Public ReadOnly Property ValueType(PropName As String) As String
            Get
                Select Case PropName.ToUpper
                    Case "idSail".ToUpper : Return "Double"
                    Case "SailName".ToUpper : Return "String"
                    Case "Version".ToUpper : Return "Double"
                    Case "IsCurrent".ToUpper : Return "Boolean"
                    Case "Location".ToUpper : Return "String"
                    ' Reported as "String" because the setter takes a type name, even though
                    ' reading Value for this name returns the clSailType object.
                    Case "SailType".ToUpper : Return "String"
                    Case "DateVersionCreated".ToUpper : Return "DateTime"
                    Case "CreatedBy".ToUpper : Return "String"

                    Case "DateDeclared".ToUpper : Return "DateTime"
                    Case "IsDeclared".ToUpper : Return "Boolean"
                    Case "DeclaredType".ToUpper : Return "String"
                    Case "DateMeasured".ToUpper : Return "DateTime"
                    Case "IsMeasured".ToUpper : Return "Boolean"
                    Case "MeasurementNumbers".ToUpper : Return "String"

                    Case "SailMakerBrand".ToUpper : Return "String"
                    Case "Weight".ToUpper : Return "Double"
                    Case "WeightWhenOnboard".ToUpper : Return "Double"
                    Case "OE_Number_3DL".ToUpper : Return "String"
                    Case "TWS_WindRangeMin".ToUpper : Return "Double"
                    Case "TWS_WindRangeMax".ToUpper : Return "Double"
                    Case "TWA_WindRangeMin".ToUpper : Return "Double"
                    Case "TWA_WindRangeMax".ToUpper : Return "Double"
                    Case "CrossoverBezier".ToUpper : Return "String"
                    Case "Material".ToUpper : Return "String"
                    Case "SailCondition".ToUpper : Return "Double"
                    Case "Luff".ToUpper : Return "Double"
                    Case "Leech".ToUpper : Return "Double"
                    Case "Foot".ToUpper : Return "Double"
                    Case "Head".ToUpper : Return "Double"
                    Case "Area".ToUpper : Return "Double"
                    Case "SHW".ToUpper : Return "Double"
                    Case "HLP_RLP".ToUpper : Return "Double"
                    Case "Comments".ToUpper : Return "String"

                        'add start
                    Case "SailTypeGroup".ToUpper : Return "String"
                    Case "SailTypeGroupChar".ToUpper : Return "String"
                        'end add

                    Case "TotalFlightHours".ToUpper : Return "Double"
                    Case "Tacks".ToUpper : Return "Double"
                    Case "Jibes".ToUpper : Return "Double"

                    ' Any name not listed falls back to "String", matching the empty string that
                    ' Value returns for unknown names.
                    Case Else : Return "String"
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Looks up the colour by SailName. If the dictionary is Nothing or has no entry for this
        ''' name, it returns Blue.
        ''' </summary>
        Public ReadOnly Property SailColour(dcSailToColour As Dictionary(Of String, System.Drawing.Color)) As System.Drawing.Color
            Get
                If IsNothing(dcSailToColour) Then Return System.Drawing.Color.Blue
                ' The lookup uses the dictionary's own key comparer. A SailName of Nothing would
                ' make ContainsKey throw, but the constructor starts the name as "".
                If Not dcSailToColour.ContainsKey(SailName) Then Return System.Drawing.Color.Blue
                Return dcSailToColour(SailName)
            End Get
        End Property

        ''' <summary>
        ''' Overload that loads the crossover elements from a file and then delegates to the list
        ''' overload. A read error reported through err causes False without any checking.
        ''' </summary>
        Public Function SailIsInCrossover(XOFileName As String,
                                          bIncludeAliasNames As Boolean,
                                          ByRef err As String) As Boolean
            Dim XO As List(Of CommonFilesUtil.clCrossoverElement) = CommonFilesUtil.modCrossoverUtilities.ReadXOElementsFromXMLFile(XOFileName, err)
            ' An empty list with no reported error is turned into an error message, so err is
            ' never blank when this returns False at this point.
            If XO.Count = 0 And err = "" Then err = "No crossover values found in file."
            If err <> "" Then Return False
            Return SailIsInCrossover(XO, bIncludeAliasNames, err)
        End Function

        ''' <summary>
        ''' Returns True only when the sail's type name is among the non-"No Sail" types from
        ''' PerfUtilities.GetSailTypes and the sail name is among the element names. Any error text
        ''' goes into err. Any exception is caught, with its message returned in err and the result
        ''' False.
        ''' </summary>
        Public Function SailIsInCrossover(XO As List(Of CommonFilesUtil.clCrossoverElement),
                                          bIncludeAliasNames As Boolean,
                                          ByRef err As String) As Boolean
            ' err is cleared first, so a message left over from the caller or from the file
            ' overload does not leak into this result.
            err = ""
            Try
                ' A Nothing list is checked before Count is read, and OrElse stops there, so a
                ' Nothing list gives the message instead of throwing.
                If IsNothing(XO) OrElse (XO.Count = 0 And err = "") Then err = "No crossover values found in file."
                If err <> "" Then Return False

                'get a list of just the orientation values (names)
                Dim names As List(Of String) = CommonFilesUtil.modCrossoverUtilities.XOElementNamesString(XO, bIncludeAliasNames)

                'also get an array of sail types available in Perf DB
                'it could be that the XO file includes names for sail types not in Perf database
                Dim stArray() As String = Nothing
                ' Builds an array of type names, skipping "No Sail". For example, types "Main",
                ' "No Sail" and "Jib" give the array {"Main","Jib"}.
                For Each st As clSailType In PerfUtilities.GetSailTypes()
                    If st.Name <> "No Sail" Then
                        If IsNothing(stArray) Then
                            ReDim stArray(0)
                        Else
                            ' The array grows by one slot for each accepted name. UBound then
                            ' points at the new slot, which the next line fills.
                            ReDim Preserve stArray(stArray.Length)
                        End If
                        stArray(UBound(stArray)) = st.Name
                    End If
                Next
                ' If no type other than "No Sail" is available, the method returns False with err
                ' still "".
                If IsNothing(stArray) Then Return False

                ' The Contains checks here and on the element names compare strings exactly, so
                ' case differences such as "jib" against "Jib" count as not found.
                If Not stArray.Contains(Me.SailType.Name) Then
                    err = "Sail type not found in Crossover file."
                    Return False
                End If

                'perform check to see if the object is in the XO string list
                Return names.Contains(Me.SailName)
            Catch ex As Exception
                ' Any exception, for example from GetSailTypes or from a Nothing SailType, ends up
                ' here. Its message is returned in err and the result is False.
                err = ex.Message
                Return False
            End Try

        End Function

    End Class
End Namespace
