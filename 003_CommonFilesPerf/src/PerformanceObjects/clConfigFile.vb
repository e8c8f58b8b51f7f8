' Reads and writes sections of an XML configuration file: wind bins, upwind and downwind target
' tolerances, a raw-variable flag, VSpars stripe settings, evaluation subjects, technical problem
' descriptions, performance variables, countdown, VMC and day/night flags, the sail inventory and
' data filters. Most saves load the whole document, or start one with a bare configuration root
' when the file is missing. They then remove the existing section by element name, append a
' rebuilt one under the root and write the file back, so each section is replaced as a unit.
' Readers load the file, may walk down a backslash-separated node path, and fall back to fixed
' defaults or Nothing when the file, element or attribute is missing. No state is kept between
' calls, and each method reopens the file, so calls made in sequence see each other's results only
' through the file on disk.
Imports System.IO
Imports CommonFilesUtil

Namespace PerformanceObjects
    ''' <summary>
    ''' Holds no fields, and every method works from the path it is given, so one instance can serve
    ''' any number of configuration files.
    ''' </summary>
    Public Class clConfigFile

        ''' <summary>
        ''' Hands the parsing to clData, created with a Nothing argument, passing the initial node
        ''' name and False. This method only adds the null check and turns any exception, including
        ''' its own, into errMsg. On success errMsg is empty and the bins are returned; on failure
        ''' the result is Nothing and errMsg holds the message.
        ''' </summary>
        Public Function ReadTWABinFromConfigFile(ByVal XMLFilePath As String, ByVal InitialNodeName As String, ByRef errMsg As String) As Double()

            Dim myData As New clData(Nothing)
            Dim dblBin() As Double = Nothing


            ' Cleared first so that an empty errMsg after the call reliably means success; callers
            ' test it rather than catching exceptions.
            errMsg = ""

            Try


                dblBin = myData.ReadWindBinFromXMLFile(XMLFilePath, InitialNodeName, False)

                ' A Nothing result is turned into an exception so that the single Catch below
                ' builds the message for both a missing tag and a parsing failure.
                If IsNothing(dblBin) Then
                    Throw New Exception("Error reading TWA Bins from XMl File - Check for tag '<TWA>' or '<Bins>'.")
                End If

            Catch ex As Exception
                errMsg = ex.Message
            End Try

            Return dblBin

        End Function

        ''' <summary>
        ''' Returns the upwind tolerance from attribute OptUpwindPerfTgtTolerance on element
        ''' optimum-upwind-performance-target-tolerance, found under the node reached by
        ''' InitialNodeName. Every failure path returns 10.0: a missing file, a missing element, a
        ''' missing attribute, an unparsable number or a load error.
        ''' </summary>
        Public Function ReadUpwindTargetTolerance(ByVal xmlFilePath As String, ByVal InitialNodeName As String) As Double

            'initialize

            xmlFilePath = modUtilities.RemoveFirstLastSpecialCharacter(xmlFilePath, "\")
            InitialNodeName = modUtilities.RemoveFirstLastSpecialCharacter(InitialNodeName, "\")

            ' A missing file yields the same 10 degree default as a missing element, so callers
            ' cannot tell the two cases apart from the result.
            If Not File.Exists(xmlFilePath) Then
                Return 10.0
            End If

            Try

                ' The whole file is parsed on every call; a parse failure lands in the Catch at
                ' the end and also gives 10.0.
                Dim mydoc As XDocument = XDocument.Load(xmlFilePath)
                Dim myroot As XElement = mydoc.Root
                Dim mysubelement As XElement

                '********************************************************************************
                '** do we need to go down deeper into XML file ?
                '   we do if the initialnodename is not the root node name, so the initialnodename
                '   contains : in it
                '********************************************************************************

                If InitialNodeName <> "" Then
                    ' The name is split on backslashes, and each segment is looked up among the
                    ' direct children of the current node. A segment equal to the current node's
                    ' name is skipped, and a segment with no matching child leaves the current
                    ' node where it is before the next segment is tried. Example: with root
                    ' configuration and InitialNodeName configuration\perf, the first segment
                    ' matches the root and is skipped, and the second moves myroot to the perf
                    ' child.
                    If InitialNodeName <> myroot.Name.ToString Then
                        Dim arr() As String = Split(InitialNodeName, "\")

                        If Not IsNothing(arr) Then
                            If arr.Length > 0 Then

                                ' Split of a non-empty name always returns at least one element,
                                ' so these guards only stop a name whose first segment is empty,
                                ' and that leaves myroot at the document root.
                                If arr(0) <> "" Then
                                    '-- if the initial node name is the root node, then we don't have to go deeper, otherwise find the first element after the root element
                                    If InitialNodeName <> myroot.Name.ToString Then

                                        For j = 0 To UBound(arr)
                                            If myroot.Name.ToString <> arr(j) Then
                                                ' Only the first child with a matching name is
                                                ' taken, because Exit For leaves the inner loop;
                                                ' later siblings with the same name are never
                                                ' visited.
                                                For Each mysubelement In myroot.Elements
                                                    If mysubelement.Name.ToString = arr(j) Then
                                                        '-- we found the next node down the tree, reset myroot to this node and iterate to next in arr()
                                                        myroot = mysubelement
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                        Next

                                    End If
                                End If
                            End If
                        End If
                    End If
                End If


                '<optimum-upwind-performance-target-tolerance>
                mysubelement = myroot.Element("optimum-upwind-performance-target-tolerance")
                ' Element returns Nothing when no child of that name exists under the reached
                ' node, which is treated as the normal default case rather than as an error.
                If IsNothing(mysubelement) Then
                    '-- default to 10 degrees if we do not find a value of upwind target tolerance
                    Return 10.0
                Else
                    ' When the element is present but has no attribute, Attribute returns Nothing
                    ' and reading Value throws. The Catch turns that, and a CDbl failure on text
                    ' such as abc, into the same 10.0. Example: OptUpwindPerfTgtTolerance="8"
                    ' returns 8.0.
                    Return CDbl(mysubelement.Attribute("OptUpwindPerfTgtTolerance").Value.ToString)
                End If


            Catch ex As Exception
                '-- could not find optimum upwind performance target tolerance in XML, so default to 10 degrees
                Return 10.0
            End Try

        End Function
        ''' <summary>
        ''' Uses the same lookup as ReadUpwindTargetTolerance, but reads element
        ''' optimum-downwind-performance-target-tolerance and attribute OptDnwindPerfTgtTolerance,
        ''' with 15.0 as the default on every failure path.
        ''' </summary>
        Public Function ReadDownwindTargetTolerance(ByVal xmlFilePath As String, ByVal InitialNodeName As String) As Double


            Dim mydoc As XDocument
            Dim myroot As XElement
            Dim mysubelement As XElement


            xmlFilePath = modUtilities.RemoveFirstLastSpecialCharacter(xmlFilePath, "\")
            InitialNodeName = modUtilities.RemoveFirstLastSpecialCharacter(InitialNodeName, "\")

            'initilaize

            If Not File.Exists(xmlFilePath) Then
                ' A missing file gives the 15 degree default, the same value as a missing element
                ' or attribute.
                Return 15.0
            End If

            Try
                mydoc = XDocument.Load(xmlFilePath)
                myroot = mydoc.Root

                '********************************************************************************
                '** do we need to go down deeper into XML file ?
                '   we do if the initialnodename is not the root node name, so the initialnodename
                '   contains : in it
                '********************************************************************************

                If InitialNodeName <> "" Then
                    ' Walks the backslash-separated node path exactly as the upwind reader does;
                    ' unmatched segments leave myroot unchanged.
                    If InitialNodeName <> myroot.Name.ToString Then
                        Dim arr() As String = Split(InitialNodeName, "\")

                        If Not IsNothing(arr) Then
                            If arr.Length > 0 Then

                                If arr(0) <> "" Then
                                    '-- if the initial node name is the root node, then we don't have to go deeper, otherwise find the first element after the root element
                                    If InitialNodeName <> myroot.Name.ToString Then

                                        For j = 0 To UBound(arr)
                                            If myroot.Name.ToString <> arr(j) Then
                                                For Each mysubelement In myroot.Elements
                                                    If mysubelement.Name.ToString = arr(j) Then
                                                        '-- we found the next node down the tree, reset myroot to this node and iterate to next in arr()
                                                        myroot = mysubelement
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                        Next

                                    End If
                                End If
                            End If
                        End If
                    End If
                End If


                '<optimum-downwind-performance-target-tolerance>
                mysubelement = myroot.Element("optimum-downwind-performance-target-tolerance")
                ' No element under the reached node means the tolerance was never stored there, so
                ' 15.0 is returned.
                If IsNothing(mysubelement) Then
                    '-- default to 15 degrees if we do not find a value of downwind target tolerance
                    Return 15.0
                Else
                    ' A missing attribute or unparsable text throws here and lands in the Catch
                    ' below, which also yields 15.0.
                    Return CDbl(mysubelement.Attribute("OptDnwindPerfTgtTolerance").Value.ToString)
                End If

            Catch ex As Exception
                '-- could not find optimum downwind performance target tolerance in XML, so default to 15 degrees
                Return 15.0
            End Try
        End Function

        ''' <summary>
        ''' Reports whether raw variables should be computed from sensor data, read from attribute
        ''' ComputeRawVars on element Compute-raw-variables-from-sensor-data. The defaults differ by
        ''' case: a missing file gives True and a load or parse failure gives True, but an absent
        ''' element gives False. So a file that exists but never received Save_CreateRawVariables
        ''' turns the feature off.
        ''' </summary>
        Public Function Read_CreateRawVariables(ByVal xmlFilePath As String, ByVal InitialNodeName As String) As Boolean

            'initialize
            xmlFilePath = modUtilities.RemoveFirstLastSpecialCharacter(xmlFilePath, "\")
            InitialNodeName = modUtilities.RemoveFirstLastSpecialCharacter(InitialNodeName, "\")

            If Not File.Exists(xmlFilePath) Then
                ' No file means no configuration yet, and the answer defaults to True.
                Return True
            End If

            ' Load errors, a missing attribute and unconvertible text all end in the Catch, which
            ' returns True.
            Try
                Dim mydoc As XDocument
                Dim myroot As XElement
                Dim mysubelement As XElement


                mydoc = XDocument.Load(xmlFilePath)
                myroot = mydoc.Root


                '********************************************************************************
                '** do we need to go down deeper into XML file ?
                '   we do if the initialnodename is not the root node name, so the initialnodename
                '   contains : in it
                '********************************************************************************

                If InitialNodeName <> "" Then
                    ' Uses the same backslash node-path descent as the tolerance readers.
                    If InitialNodeName <> myroot.Name.ToString Then
                        Dim arr() As String = Split(InitialNodeName, "\")

                        If Not IsNothing(arr) Then
                            If arr.Length > 0 Then

                                If arr(0) <> "" Then
                                    '-- if the initial node name is the root node, then we don't have to go deeper, otherwise find the first element after the root element
                                    If InitialNodeName <> myroot.Name.ToString Then

                                        For j = 0 To UBound(arr)
                                            If myroot.Name.ToString <> arr(j) Then
                                                For Each mysubelement In myroot.Elements
                                                    If mysubelement.Name.ToString = arr(j) Then
                                                        '-- we found the next node down the tree, reset myroot to this node and iterate to next in arr()
                                                        myroot = mysubelement
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                        Next

                                    End If
                                End If
                            End If
                        End If
                    End If
                End If


                '<Compute-raw-variables-from-sensor-data>
                mysubelement = myroot.Element("Compute-raw-variables-from-sensor-data")
                If IsNothing(mysubelement) Then
                    ' Absence of the element is read as an explicit off, unlike the True returned
                    ' for a missing file or an error.
                    Return False
                Else
                    ' CBool accepts the True or False text that Save_CreateRawVariables writes
                    ' through Boolean.ToString. A missing attribute or other text throws, and the
                    ' Catch then returns True.
                    Return CBool(mysubelement.Attribute("ComputeRawVars").Value)
                End If

            Catch ex As Exception
                Return True
            End Try


        End Function


        ''' <summary>
        ''' Builds the list of VSpars sail stripes from element VSpars-Sail-Handling under the node
        ''' reached by InitialNodeName. Two layouts are accepted: comma-separated stripe numbers in
        ''' attributes Main-Stripes, Jib-Stripes and Spin-Stripes, or a nested VSpars-Sail-Handling
        ''' element holding stripe children. Returns Nothing when the file or element is missing,
        ''' when no stripe could be read, or when loading fails.
        ''' </summary>
        Public Function ReadVSparsConfig(ByVal xmlFilePath As String, ByVal InitialNodeName As String) As clVSparsStripe()

            'initialize
            xmlFilePath = modUtilities.RemoveFirstLastSpecialCharacter(xmlFilePath, "\")
            InitialNodeName = modUtilities.RemoveFirstLastSpecialCharacter(InitialNodeName, "\")

            ' Stays Nothing until the first stripe is added, so an empty result is reported as
            ' Nothing rather than as a zero-length array.
            Dim stripes() As clVSparsStripe = Nothing

            If Not File.Exists(xmlFilePath) Then
                Return Nothing
            End If

            Try
                Dim mydoc As XDocument
                Dim myroot As XElement
                Dim mysubelement As XElement

                Dim arr() As String

                mydoc = XDocument.Load(xmlFilePath)
                myroot = mydoc.Root


                '********************************************************************************
                '** do we need to go down deeper into XML file ?
                '   we do if the initialnodename is not the root node name, so the initialnodename
                '   contains : in it
                '********************************************************************************

                If InitialNodeName <> "" Then
                    ' Node path descent matches the other readers: each backslash segment moves to
                    ' the first direct child of that name, and unknown segments are ignored.
                    If InitialNodeName <> myroot.Name.ToString Then
                        arr = Split(InitialNodeName, "\")

                        If Not IsNothing(arr) Then
                            If arr.Length > 0 Then

                                If arr(0) <> "" Then
                                    '-- if the initial node name is the root node, then we don't have to go deeper, otherwise find the first element after the root element
                                    If InitialNodeName <> myroot.Name.ToString Then

                                        For j = 0 To UBound(arr)
                                            If myroot.Name.ToString <> arr(j) Then
                                                For Each mysubelement In myroot.Elements
                                                    If mysubelement.Name.ToString = arr(j) Then
                                                        '-- we found the next node down the tree, reset myroot to this node and iterate to next in arr()
                                                        myroot = mysubelement
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                        Next

                                    End If
                                End If
                            End If
                        End If
                    End If
                End If


                '-- at this point, root should be a element whose name matched elementname
                If Not myroot.Elements("VSpars-Sail-Handling").Any Then
                    ' Without the section there is nothing to read; this check also guarantees
                    ' that Element below does not return Nothing.
                    Return Nothing
                End If

                '<VSpars-handling>
                mysubelement = myroot.Element("VSpars-Sail-Handling")
                ' Or evaluates all three tests. If any stripe attribute is present, the attribute
                ' layout is used and the nested layout is not consulted at all, even when it
                ' exists as well.
                If mysubelement.Attributes("Main-Stripes").Any Or mysubelement.Attributes("Jib-Stripes").Any Or mysubelement.Attributes("Spin-Stripes").Any Then
                    If mysubelement.Attributes("Main-Stripes").Any Then
                        '<Main-Stripes>1,2,3,4,5</Main-Stripes>
                        arr = Split(mysubelement.Attribute("Main-Stripes").Value.ToString, ",")
                        ' Split of an empty attribute returns one empty string, which the arr(0)
                        ' test filters out, so an empty Main-Stripes adds nothing.
                        If Not IsNothing(arr) Then
                            If arr(0) <> "" Then
                                ' Each entry gets its own Try, so one bad number skips only that
                                ' stripe. Example: Main-Stripes="1,2,x,4" yields Main stripes 1, 2
                                ' and 4, because CInt throws on x before the array is grown.
                                For j = 0 To UBound(arr)
                                    Try
                                        Dim stripe As New clVSparsStripe()
                                        stripe.SailType = VSparsSailType.Main
                                        stripe.StripeNum = CInt(arr(j))

                                        ' Grows the array by one slot per stripe. The growth comes
                                        ' after CInt, so a failed parse never leaves an empty slot
                                        ' at the end.
                                        If IsNothing(stripes) Then
                                            ReDim stripes(0)
                                        Else
                                            ReDim Preserve stripes(stripes.Length)
                                        End If
                                        stripes(UBound(stripes)) = stripe

                                    Catch exj As Exception

                                    End Try
                                Next
                            End If
                        End If
                    End If

                    ' Jib stripes are appended after any Main stripes, so the result keeps the
                    ' order Main, then Jib, then Spin.
                    If mysubelement.Attributes("Jib-Stripes").Any Then
                        '<Jib-Stripes>1,2,3,4,5</Jib-Stripes>
                        arr = Split(mysubelement.Attribute("Jib-Stripes").Value.ToString, ",")
                        If Not IsNothing(arr) Then
                            If arr(0) <> "" Then
                                For j = 0 To UBound(arr)
                                    Try
                                        Dim stripe As New clVSparsStripe()
                                        stripe.SailType = VSparsSailType.Jib
                                        stripe.StripeNum = CInt(arr(j))

                                        If IsNothing(stripes) Then
                                            ReDim stripes(0)
                                        Else
                                            ReDim Preserve stripes(stripes.Length)
                                        End If
                                        stripes(UBound(stripes)) = stripe

                                    Catch exj As Exception

                                    End Try
                                Next
                            End If
                        End If
                    End If

                    ' Spin stripes are appended last and follow the same per-entry skipping of
                    ' unparsable numbers.
                    If mysubelement.Attributes("Spin-Stripes").Any Then
                        '<Spin-Stripes>1,2,3,4</Spin-Stripes>
                        arr = Split(mysubelement.Attribute("Spin-Stripes").Value.ToString, ",")
                        If Not IsNothing(arr) Then
                            If arr(0) <> "" Then
                                For j = 0 To UBound(arr)
                                    Try
                                        Dim stripe As New clVSparsStripe()
                                        stripe.SailType = VSparsSailType.Spin
                                        stripe.StripeNum = CInt(arr(j))

                                        If IsNothing(stripes) Then
                                            ReDim stripes(0)
                                        Else
                                            ReDim Preserve stripes(stripes.Length)
                                        End If
                                        stripes(UBound(stripes)) = stripe

                                    Catch exj As Exception

                                    End Try
                                Next
                            End If
                        End If
                    End If


                Else
                    ' Without any stripe attribute, stripes come from a nested element of the
                    ' same name that holds <stripe> children. This is the layout SaveVSparsConfig
                    ' writes.
                    If Not mysubelement.Elements("VSpars-Sail-Handling").Any Then
                        ' In this layout the outer element carries no stripe attributes; without
                        ' the inner element there are no stripes to read.
                        Return Nothing
                    End If

                    ' Only the first inner element is read, so stripe children placed elsewhere
                    ' are ignored.
                    mysubelement = mysubelement.Elements("VSpars-Sail-Handling").First
                    For Each stripeElement In mysubelement.Elements("stripe")
                        Dim stripe As New clVSparsStripe()
                        ' A stripe is kept only when FromXML returns True, so rejected entries are
                        ' dropped rather than added half-filled.
                        If stripe.FromXML(stripeElement) Then
                            If IsNothing(stripes) Then
                                ReDim stripes(0)
                            Else
                                ReDim Preserve stripes(stripes.Length)
                            End If
                            stripes(UBound(stripes)) = stripe
                        End If
                    Next stripeElement

                End If

                ' Nothing here means the section existed but yielded no stripe.
                Return stripes

            Catch ex As Exception
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Reads the VSpars data frequency from attribute DataFreq on VSpars-Sail-Handling, the
        ''' element that SaveVSparsConfig writes. Returns 5 when the file, element or attribute is
        ''' missing, when the value is not an integer, or when loading fails.
        ''' </summary>
        Public Function ReadVSparsDataFreq(ByVal xmlFilePath As String, ByVal InitialNodeName As String) As Integer

            Dim freq As Integer


            xmlFilePath = modUtilities.RemoveFirstLastSpecialCharacter(xmlFilePath, "\")
            InitialNodeName = modUtilities.RemoveFirstLastSpecialCharacter(InitialNodeName, "\")

            'initialize
            If Not File.Exists(xmlFilePath) Then
                ' A missing file uses the same 5 default as every other failure.
                Return 5
            End If

            Try
                Dim mydoc As XDocument
                Dim myroot As XElement
                Dim mysubelement As XElement


                mydoc = XDocument.Load(xmlFilePath)
                myroot = mydoc.Root

                '********************************************************************************
                '** do we need to go down deeper into XML file ?
                '   we do if the initialnodename is not the root node name, so the initialnodename
                '   contains : in it
                '********************************************************************************

                If InitialNodeName <> "" Then
                    ' Descends the backslash node path like the other readers.
                    If InitialNodeName <> myroot.Name.ToString Then
                        Dim arr() As String = Split(InitialNodeName, "\")

                        If Not IsNothing(arr) Then
                            If arr.Length > 0 Then

                                If arr(0) <> "" Then
                                    '-- if the initial node name is the root node, then we don't have to go deeper, otherwise find the first element after the root element
                                    If InitialNodeName <> myroot.Name.ToString Then

                                        For j = 0 To UBound(arr)
                                            If myroot.Name.ToString <> arr(j) Then
                                                For Each mysubelement In myroot.Elements
                                                    If mysubelement.Name.ToString = arr(j) Then
                                                        '-- we found the next node down the tree, reset myroot to this node and iterate to next in arr()
                                                        myroot = mysubelement
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                        Next

                                    End If
                                End If
                            End If
                        End If
                    End If
                End If


                '<VSpars-handling>
                mysubelement = myroot.Element("VSpars-Sail-Handling")

                freq = 5 'default to 5 second data frequency
                ' Element gave Nothing when the section is absent, which leaves the default in
                ' freq.
                If Not IsNothing(mysubelement) Then
                    Try
                        ' The inner Try keeps the 5 default when DataFreq is absent or its text
                        ' does not convert. Example: DataFreq="2" returns 2, and DataFreq="fast"
                        ' returns 5.
                        freq = CInt(mysubelement.Attribute("DataFreq").Value)
                    Catch ex As Exception

                    End Try
                End If

                Return freq

            Catch ex As Exception
                Return 5
            End Try

        End Function

        ''' <summary>
        ''' Returns the Subject attribute of each Eval-Condition under the first Test-Performed-In
        ''' element, converted by HTMLToCharCodes and cut to 45 characters. The result is Nothing
        ''' with err empty when the file, the section or its children are missing. It is Nothing
        ''' with err set when loading fails. SaveTestPhaseSubjectsX writes this layout and applies
        ''' CharCodesToHTML before storing.
        ''' </summary>
        Public Function ReadTestPhaseSubjectsFromConfigFileX(ByVal XMLFilePath As String, ByRef err As String) As String()

            Dim doc As XDocument
            Dim root As XElement
            Dim step1element As XElement
            Dim stackelement As XElement


            err = ""

            XMLFilePath = modUtilities.RemoveFirstLastSpecialCharacter(XMLFilePath, "\")

            Dim StringArr As String() = Nothing
            If File.Exists(XMLFilePath) Then

                Try

                    doc = XDocument.Load(XMLFilePath)
                    Dim arr() As String = Split(XMLFilePath, "\")
                    root = doc.Root
                    If Not IsNothing(arr) Then
                        If arr.Length > 0 Then
                            If arr(0) <> "" Then
                                For j = 0 To UBound(arr)
                                    If root.Name.ToString <> arr(j) Then
                                        For Each step1element In root.Elements
                                            If step1element.Name.ToString = arr(j) Then
                                                root = step1element
                                                Exit For
                                            End If
                                        Next
                                    End If

                                Next
                            End If
                        End If
                    End If

                    ' Without the section, or without any Eval-Condition under it, the result is
                    ' Nothing rather than an empty array.
                    If Not root.Elements("Test-Performed-In").Any Then
                        Return Nothing
                    End If
                    If Not root.Elements("Test-Performed-In").First.Elements("Eval-Condition").Any Then
                        Return Nothing
                    End If

                    'read into this node
                    For Each stackelement In root.Element("Test-Performed-In").Elements("Eval-Condition")
                        ' Each entry has its own Try, so an Eval-Condition without Subject is
                        ' skipped and the rest still load.
                        Try
                            Dim str As String = HTMLToCharCodes(CStr(stackelement.Attribute("Subject").Value.ToString))

                            ' Growth happens after Subject was read, so a skipped entry leaves no
                            ' empty slot.
                            If IsNothing(StringArr) Then
                                ReDim StringArr(0)
                            Else
                                ReDim Preserve StringArr(StringArr.Length)
                            End If
                            '-- limit string length to 45 characters
                            If str.Length > 45 Then
                                ' Mid$ is one-based, so Mid$(str, 1, 45) keeps the first 45
                                ' characters; a 50-character subject comes back as its first 45.
                                str = Mid$(str, 1, 45)
                            End If
                            StringArr(UBound(StringArr)) = str
                        Catch exi As Exception

                        End Try
                    Next stackelement




                Catch ex As Exception
                    err = "Error reading data from configuration XML file: " & ex.Message
                    Return Nothing
                End Try
            End If

            ' Nothing when the file is missing, with err still empty.
            Return StringArr


        End Function

        ''' <summary>
        ''' Reads the Description of each Eval-Condition under Technical-Problems-During into an
        ''' array whose first slot is always an empty string. Each description is decoded by
        ''' HTMLToCharCodes and cut to 45 characters. Example: descriptions Rig, blank and Sensor
        ''' give an array of an empty string, Rig and Sensor. Returns Nothing when the file, section
        ''' or children are missing, with err set only when loading fails.
        ''' </summary>
        Public Function ReadTechnicalProblemTypesFromConfigFile(ByVal XMLFilePath As String, ByRef err As String) As String()

            Dim doc As XDocument
            Dim root As XElement
            Dim step1element As XElement
            Dim stackelement As XElement


            err = ""

            XMLFilePath = modUtilities.RemoveFirstLastSpecialCharacter(XMLFilePath, "\")

            Dim StringArr As String() = Nothing
            If File.Exists(XMLFilePath) Then

                Try
                    doc = XDocument.Load(XMLFilePath)
                    Dim arr() As String = Split(XMLFilePath, "\")
                    root = doc.Root
                    If Not IsNothing(arr) Then
                        If arr.Length > 0 Then
                            If arr(0) <> "" Then
                                For j = 0 To UBound(arr)
                                    If root.Name.ToString <> arr(j) Then
                                        For Each step1element In root.Elements
                                            If step1element.Name.ToString = arr(j) Then
                                                root = step1element
                                                Exit For
                                            End If
                                        Next
                                    End If

                                Next
                            End If
                        End If
                    End If

                    ' Both checks return before the leading empty entry is created. So Nothing
                    ' means there is no data, and a non-Nothing array always starts with an empty
                    ' string.
                    If Not root.Elements("Technical-Problems-During").Any Then
                        Return Nothing
                    End If
                    If Not root.Elements("Technical-Problems-During").First.Elements("Eval-Condition").Any Then
                        Return Nothing
                    End If

                    ' The leading empty entry comes first, and real descriptions start at index 1.
                    ReDim StringArr(0)
                    StringArr(0) = ""

                    'read into this node
                    For Each stackelement In root.Element("Technical-Problems-During").Elements("Eval-Condition")
                        Try
                            Dim str As String = HTMLToCharCodes(CStr(stackelement.Attribute("Description").Value.ToString))
                            ' Blank descriptions are skipped, so the leading slot is the only
                            ' empty one.
                            If str = "" Then Continue For

                            ' Growth comes after the blank check, so skipped entries leave no gap.
                            ReDim Preserve StringArr(StringArr.Length)
                            '-- limit string length to 45 characters
                            If str.Length > 45 Then
                                ' Keeps the first 45 characters, the same limit
                                ' SaveTechnicalProblemTypes applies when writing.
                                str = Mid$(str, 1, 45)
                            End If
                            StringArr(UBound(StringArr)) = str
                        Catch exi As Exception

                        End Try
                    Next stackelement


                Catch ex As Exception
                    err = "Error reading data from configuration XML file: " & ex.Message
                    Return Nothing
                End Try
            End If

            Return StringArr

        End Function


        ''' <summary>
        ''' Removes the first perfvars element under the root and saves the file. Returns True for a
        ''' missing file or a missing section, leaving the file untouched, and False with err set
        ''' when loading or saving fails. Unlike the readers, this method does not pass the path
        ''' through RemoveFirstLastSpecialCharacter.
        ''' </summary>
        Public Function DeleteAllPerfVarsFromConfigFile(ByVal XMLFilePath As String, ByRef err As String) As Boolean

            err = ""

            If Not File.Exists(XMLFilePath) Then
                Return True
            End If

            Dim doc As XDocument = New XDocument
            err = ""
            Dim root, element As XElement

            Try

                '''''''''''''''''''''''
                'perf and sailmatrix'
                '''''''''''''''''''''''

                doc = XDocument.Load(XMLFilePath)
                root = doc.Root

                If Not root.Elements("perfvars").Any Then
                    Return True
                Else
                    element = root.Elements("perfvars").First
                    ' Remove detaches the whole element together with all its perfvar children;
                    ' the change reaches disk only through the Save below.
                    element.Remove()

                    doc.Save(XMLFilePath)

                    Return True
                End If


            Catch ex As Exception
                err = ex.Message
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Deletes every perfvar child of the first perfvars element whose CalculationType equals
        ''' pvType, then saves. Each entry is rebuilt with clPerfVariable.FromXElement only to read
        ''' its type. Returns True without saving when the file, the section or any match is
        ''' missing.
        ''' </summary>
        Public Function DeletePerfVarsFromConfigFile(ByVal XMLFilePath As String, ByVal pvType As CalculatedPerfVarType, ByRef err As String) As Boolean

            err = ""

            If Not File.Exists(XMLFilePath) Then
                Return True
            End If

            Dim doc As XDocument = New XDocument
            Dim root, listelement, elem As XElement
            Dim listcigars As New List(Of XElement)

            Try

                '''''''''''''''''''''''
                'perf and sailmatrix'
                '''''''''''''''''''''''

                doc = XDocument.Load(XMLFilePath)
                root = doc.Root

                If Not root.Elements("perfvars").Any Then
                    Return True
                Else
                    listelement = root.Elements("perfvars").First
                    If Not listelement.Elements("perfvar").Any Then
                        Return True
                    Else
                        ' Matches are gathered into a list first and removed after the loop,
                        ' because removing an element while Elements is still being enumerated
                        ' would disturb that enumeration.
                        For Each elem In listelement.Elements("perfvar")
                            Dim pv As New clPerfVariable
                            pv.FromXElement(elem, "")

                            If pv.CalculationType = pvType Then
                                listcigars.Add(elem)
                            End If
                        Next elem

                    End If
                End If

                ' When nothing matched, no write happens and the file stays exactly as it was.
                If listcigars.Count = 0 Then
                    Return True
                End If

                ' Each collected element is detached from its parent; all removals happen in
                ' memory before a single Save.
                For j = 0 To listcigars.Count - 1
                    listcigars(j).Remove()
                Next j

                doc.Save(XMLFilePath)

                Return True

            Catch ex As Exception
                err = ex.Message
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Deletes every perfvar whose Name, as read back by FromXElement, is a key of dcPV; the
        ''' dictionary's values are not consulted. A Nothing or empty dictionary returns True before
        ''' the file is opened. SavePerfVarsToConfigFile calls this first so that saving a variable
        ''' again replaces its old element instead of adding a duplicate.
        ''' </summary>
        Public Function DeletePerfVarsFromConfigFile(ByVal XMLFilePath As String, ByVal dcPV As Dictionary(Of String, clPerfVariable), ByRef err As String) As Boolean

            err = ""

            If Not File.Exists(XMLFilePath) Then
                Return True
            End If

            Dim doc As XDocument = New XDocument
            Dim root, listelement, elem As XElement
            Dim listcigars() As XElement

            If IsNothing(dcPV) OrElse dcPV.Count = 0 Then
                Return True
            End If

            Try

                '''''''''''''''''''''''
                'perf and sailmatrix'
                '''''''''''''''''''''''

                doc = XDocument.Load(XMLFilePath)
                root = doc.Root

                If Not root.Elements("perfvars").Any Then
                    Return True
                Else
                    listelement = root.Elements("perfvars").First
                    If Not listelement.Elements("perfvar").Any Then
                        Return True
                    Else
                        For Each elem In listelement.Elements("perfvar")
                            Dim pv As New clPerfVariable
                            pv.FromXElement(elem, "")

                            ' Matching is by key only, so the dictionary must be keyed by each
                            ' variable's Name for its entry to be found. Example: keys AWA and TWS
                            ' remove the perfvar elements whose names read back as AWA or TWS.
                            If dcPV.ContainsKey(pv.Name) Then
                                ' The array grows by one slot per match and stays Nothing when
                                ' nothing matched, which the check below uses to skip saving.
                                If IsNothing(listcigars) Then
                                    ReDim listcigars(0)
                                Else
                                    ReDim Preserve listcigars(listcigars.Length)
                                End If
                                listcigars(UBound(listcigars)) = elem
                            End If
                        Next elem

                    End If
                End If

                If IsNothing(listcigars) Then
                    Return True
                End If

                ' Removal happens only after enumeration has finished, for the same reason as in
                ' the type-based overload.
                For j = 0 To UBound(listcigars)
                    listcigars(j).Remove()
                Next j

                doc.Save(XMLFilePath)

                Return True

            Catch ex As Exception
                err = ex.Message
                Return False
            End Try

        End Function
        ''' <summary>
        ''' Writes every variable in PVS.dcPerfVars as a perfvar element under perfvars, creating
        ''' the file with a configuration root when it does not exist. For an existing file,
        ''' elements with the same names are first deleted through DeletePerfVarsFromConfigFile,
        ''' which saves to disk. The file is then loaded again, so the new elements replace the old
        ''' ones instead of duplicating them. Variables already in the file but absent from PVS are
        ''' left alone.
        ''' </summary>
        Public Function SavePerfVarsToConfigFile(ByVal XMLFilePath As String, ByVal PVS As clPerfVarSettings, ByRef err As String) As Boolean

            Dim doc As XDocument = New XDocument
            Dim root, listelement, element As XElement


            Try

                err = ""


                If File.Exists(XMLFilePath) Then
                    ' The order matters: the delete writes the pruned file, and only the Load that
                    ' follows sees the pruning, so loading first would keep the old elements. The
                    ' delete's result and message are discarded.
                    If Not IsNothing(PVS) Then DeletePerfVarsFromConfigFile(XMLFilePath, PVS.dcPerfVars, "")
                    doc = XDocument.Load(XMLFilePath)
                Else
                    ' A new document starts with a bare configuration root, and the Save below
                    ' creates the file.
                    doc.AddFirst(New XElement("configuration"))
                End If

                root = doc.Root

                '<perfvars>

                If Not root.Elements("perfvars").Any Then
                    ' The perfvars container is created on first use and reused otherwise, always
                    ' taking the first one found.
                    listelement = New XElement("perfvars")
                    root.Add(listelement)
                Else
                    listelement = root.Elements("perfvars").First
                End If

                '-----------------------------------
                '<perfvars>
                '-- this is the parent node for all Calculated Performance Variable children
                If Not IsNothing(PVS) Then


                    If Not IsNothing(PVS.dcPerfVars) Then
                        If PVS.dcPerfVars.Count <> 0 Then
                            For Each pv As clPerfVariable In PVS.dcPerfVars.Values
                                ' ToXElement builds a fresh element for each variable; the
                                ' dictionary's enumeration order decides the order of elements in
                                ' the file.
                                element = pv.ToXElement()
                                listelement.Add(element)
                            Next
                        End If
                    End If

                End If

                doc.Save(XMLFilePath)
                Return True

            Catch ex As Exception
                err = ex.Message
                Return False
            End Try

        End Function
        ''' <summary>
        ''' Stores the create-VMC flag as element Run-scs-create-vmc with attribute CreateVMC.
        ''' Existing elements of that name are removed first, and a new one is added only when the
        ''' flag is True, so False is stored as the element's absence. Returns False with err set
        ''' when loading or saving fails.
        ''' </summary>
        Public Function SaveCreateVarVMCToConfigFile(ByVal XMLFilePath As String, ByVal bCreateVMC_ As Boolean, ByRef err As String) As Boolean

            Dim doc As XDocument = New XDocument


            Try

                err = ""

                If File.Exists(XMLFilePath) Then
                    doc = XDocument.Load(XMLFilePath)
                Else
                    doc.AddFirst(New XElement("configuration"))
                End If

                Dim root As XElement = doc.Root


                '-- first delete the old node that contains the flag if we computer VMC or not
                '   and then add it again

                If root.Elements("Run-scs-create-vmc").Any Then
                    ' Removes all elements of this name in one call, so duplicates already in the
                    ' file are cleared as well.
                    root.Elements("Run-scs-create-vmc").Remove()
                End If

                If bCreateVMC_ Then
                    Dim elem As New XElement("Run-scs-create-vmc")
                    root.Add(elem)
                    Dim att As New XAttribute("CreateVMC", bCreateVMC_)
                    elem.Add(att)

                End If


                doc.Save(XMLFilePath)
                Return True

            Catch ex As Exception
                err = ex.Message
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Stores the day/night variable flag and its UTC offset as element
        ''' create-day-night-calc-var with attributes CreateTimeOfDayVar and dnCalcVarUtcOffset. As
        ''' with the VMC flag, old elements are removed first and nothing is written when the flag
        ''' is False, so the offset is not kept in that case.
        ''' </summary>
        Public Function SaveCreateVarDayNightToConfigFile(ByVal XMLFilePath As String, ByVal bCreateDayNight_ As Boolean, ByVal dblDayNightCalcVarUtcOffset_ As Double, ByRef err As String) As Boolean

            Dim doc As XDocument = New XDocument


            Try

                err = ""

                If File.Exists(XMLFilePath) Then
                    doc = XDocument.Load(XMLFilePath)
                Else
                    doc.AddFirst(New XElement("configuration"))
                End If

                Dim root As XElement = doc.Root


                '-- first delete the old node that contains the flag if we compute the day/night variable or not
                '   and then add it again

                If root.Elements("create-day-night-calc-var").Any Then
                    root.Elements("create-day-night-calc-var").Remove()
                End If

                If bCreateDayNight_ Then
                    Dim elem As New XElement("create-day-night-calc-var")
                    root.Add(elem)
                    Dim att As New XAttribute("CreateTimeOfDayVar", bCreateDayNight_)
                    elem.Add(att)

                    If bCreateDayNight_ Then
                        ' XAttribute formats the Double itself. Example: an offset of 10.5 is
                        ' written as dnCalcVarUtcOffset="10.5".
                        att = New XAttribute("dnCalcVarUtcOffset", dblDayNightCalcVarUtcOffset_)
                        elem.Add(att)
                    End If

                End If

                doc.Save(XMLFilePath)
                Return True

            Catch ex As Exception
                err = ex.Message
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Writes the countdown settings from PVS as element countdown-to-scs, replacing any
        ''' earlier one. The element is added only when PVS.HasCountdown is True. Its
        ''' Label-Countdown-Variables attribute comes from CountdownLabelsInLog, and
        ''' Format-Countdown-Exponential is added only when CountdownFormatExp is True.
        ''' </summary>
        Public Function SaveCountdownVarToConfigFile(ByVal XMLFilePath As String, ByVal PVS As clPerfVarSettings, ByRef err As String) As Boolean

            Dim doc As New XDocument

            Try

                err = ""

                ' Thrown inside the Try so that the message reaches err and the method returns
                ' False before the file is touched, instead of raising.
                If IsNothing(PVS) Then Throw New Exception("Error saving Countown vars to config file - Invalid PerfVarSettings object.")

                If File.Exists(XMLFilePath) Then
                    doc = XDocument.Load(XMLFilePath)
                Else
                    doc.AddFirst(New XElement("configuration"))
                End If

                Dim root As XElement = doc.Root

                '-- first delete is countdown var exists
                If root.Elements("countdown-to-scs").Any Then
                    ' A failure while removing is swallowed, and processing goes on to add the new
                    ' element and save.
                    Try
                        root.Elements("countdown-to-scs").Remove()
                    Catch ex As Exception

                    End Try

                End If
                ' Without a countdown only the removal above takes effect, so saving with
                ' HasCountdown False clears the stored setting.
                If PVS.HasCountdown Then

                    Dim ele As New XElement("countdown-to-scs")
                    ele.Add(New XAttribute("Label-Countdown-Variables", PVS.CountdownLabelsInLog))
                    If PVS.CountdownFormatExp Then
                        ele.Add(New XAttribute("Format-Countdown-Exponential", True))
                    End If

                    root.Add(ele)

                End If

                doc.Save(XMLFilePath)
                Return True

            Catch ex As Exception
                err = ex.Message
                Return False
            End Try

        End Function


        ''' <summary>
        ''' Replaces the manual-entry performance variables in the file with those that
        ''' PVS.GetPerfVars returns for CalculatedPerfVarType.ManualEntry. All stored manual entries
        ''' are deleted first, by type rather than by name, so entries dropped from PVS also
        ''' disappear from the file. Variables of other types stay as they are.
        ''' </summary>
        Public Function SaveManPerfVarsToConfigFile(ByVal XMLFilePath As String, ByVal PVS As clPerfVarSettings, ByRef err As String) As Boolean

            Dim doc As XDocument = New XDocument


            Try

                err = ""

                If File.Exists(XMLFilePath) Then
                    ' The delete saves before this Load runs, so the loaded document already lacks
                    ' the old manual entries; the delete's result is ignored.
                    DeletePerfVarsFromConfigFile(XMLFilePath, CalculatedPerfVarType.ManualEntry, "")
                    doc = XDocument.Load(XMLFilePath)
                Else
                    doc.AddFirst(New XElement("configuration"))
                End If

                Dim root As XElement = doc.Root
                Dim listelement As XElement

                '<perfvars>

                If Not root.Elements("perfvars").Any Then
                    listelement = New XElement("perfvars")
                    root.Add(listelement)
                Else
                    listelement = root.Elements("perfvars").First
                End If

                '-----------------------------------
                '<perfvars>
                '-- this is the parent node for all Calculated Performance Variable children

                Dim dcPerfVars As Dictionary(Of String, clPerfVariable)
                Dim element As XElement

                If Not IsNothing(PVS) Then

                    ' Only manual entries are written; a Nothing or empty dictionary leaves the
                    ' section without any.
                    dcPerfVars = PVS.GetPerfVars(CalculatedPerfVarType.ManualEntry)
                    If Not IsNothing(dcPerfVars) Then
                        If dcPerfVars.Count <> 0 Then
                            For Each pv As clPerfVariable In dcPerfVars.Values
                                element = pv.ToXElement()
                                listelement.Add(element)
                            Next
                        End If
                    End If

                End If

                doc.Save(XMLFilePath)

                Return True

            Catch ex As Exception
                err = ex.Message
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Replaces the one perfvar element whose name attribute equals pv.Name with pv.ToXElement,
        ''' then saves. Returns False with a message when the file is missing. It also returns False
        ''' with the exception text when the perfvars section is absent or a perfvar has no name
        ''' attribute, because First and Value then throw. When no element matches, err holds a
        ''' message but the result is True, so only err shows that nothing changed.
        ''' </summary>
        Public Function UpdateSinglePerfVarInConfigFile(ByVal XMLFilePath As String, ByVal pv As clPerfVariable, ByRef err As String) As Boolean

            Dim doc As XDocument = New XDocument
            Dim root As XElement

            Try

                err = ""

                If Not File.Exists(XMLFilePath) Then
                    err = "Error updating configuration file failed - can't fine XML file."
                    Return False
                End If

                doc = XDocument.Load(XMLFilePath)
                root = doc.Root

                For Each ele In root.Elements("perfvars").First.Elements("perfvar")
                    ' The comparison is ordinary case-sensitive string equality.
                    If ele.Attribute("name").Value.ToString = pv.Name Then

                        '-- found existing, remove
                        ele.Remove()

                        '-- add back in
                        Dim ele2 As XElement = pv.ToXElement
                        ' The new element is appended at the end of perfvars, so the updated
                        ' variable moves to last place. Returning right after Save means the
                        ' enumeration does not continue after the Remove above changed the
                        ' collection.
                        root.Elements("perfvars").First.Add(ele2)
                        doc.Save(XMLFilePath)

                        Return True

                    End If
                Next

                ' No match was found: the file is left unsaved and only err signals it.
                err = "Existing Perf Var not found in configuration file."


                Return True
            Catch ex As Exception
                err = ex.Message
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Wraps the array in a clSailList and passes it to
        ''' clCommonPerfFunctions.SaveSailListXMLFile with configuration as the element name
        ''' argument, and Nothing, an empty string and Date.MinValue for the other arguments.
        ''' Success is judged from err alone; the Boolean the call returns is stored in bSuccess but
        ''' not used for the result.
        ''' </summary>
        Public Function SaveSailInventoryToConfigFile(ByVal XMLFilePath As String, ByVal AllSails() As clSail, ByRef err As String) As Boolean

            Try

                err = ""

                Dim PFC As New clCommonPerfFunctions
                Dim sl As New clSailList
                sl.AddSails(AllSails)

                Dim bSuccess As Boolean = PFC.SaveSailListXMLFile(XMLFilePath, Nothing, "", Date.MinValue, sl, "configuration", err)

                If err <> "" Then
                    Return False
                Else
                    Return True
                End If

            Catch ex As Exception
                err = ex.Message
                Return False
            End Try

        End Function


        ''' <summary>
        ''' Writes the wind speed and wind angle bins as comma-joined lists in attribute bins of
        ''' elements Tws and Twa, replacing any earlier elements. A Nothing array leaves its
        ''' existing element untouched. Loading runs outside any Try, so a malformed file raises to
        ''' the caller, while failures inside each section are swallowed and the document is still
        ''' saved.
        ''' </summary>
        Public Sub SaveWindBinsToConfigFile(ByVal XMLFilePath As String, ByVal TWSBin() As Double, ByVal TWABin() As Double)

            Dim doc As XDocument = New XDocument

            If File.Exists(XMLFilePath) Then
                doc = XDocument.Load(XMLFilePath)
            Else
                doc.AddFirst(New XElement("configuration"))
            End If

            Dim root = doc.Root
            Dim elem As XElement
            Dim att As XAttribute

            Dim s As String
            Dim j As Integer

            '<TWS>
            Try

                If Not IsNothing(TWSBin) Then
                    ' Old Tws elements are removed only when new bins are given.
                    If root.Elements("Tws").Any Then root.Elements("Tws").Remove()

                    s = ""
                    For j = 0 To UBound(TWSBin)
                        ' Builds the list by putting a comma before every value except the first.
                        ' Example: 6, 8.5 and 12 give 6,8.5,12. Each Double becomes text through
                        ' string concatenation, so the current culture's number format applies.
                        s = s & IIf(s = "", "", ",") & TWSBin(j)
                    Next
                    elem = New XElement("Tws")
                    root.Add(elem)
                    att = New XAttribute("bins", s)
                    elem.Add(att)

                End If

            Catch ex1 As Exception
                '-- default to nothing, client will set to default for this perf table
            End Try

            '<TWA>
            Try


                If Not IsNothing(TWABin) Then
                    ' The angle bins are handled the same way; a failure here does not undo the
                    ' Tws section already built.
                    If root.Elements("Twa").Any Then root.Elements("Twa").Remove()

                    s = ""
                    For j = 0 To UBound(TWABin)
                        s = s & IIf(s = "", "", ",") & TWABin(j)
                    Next
                    elem = New XElement("Twa")
                    root.Add(elem)
                    att = New XAttribute("bins", s)
                    elem.Add(att)

                End If

            Catch ex1 As Exception
                '-- default to nothing, client will set to default for this perf table
            End Try

            ' Saved after both sections, so a partial update still reaches disk.
            doc.Save(XMLFilePath)

        End Sub

        ''' <summary>
        ''' Writes both target tolerances as elements directly under the root, each with one
        ''' attribute, removing earlier elements of those names first. These are the element and
        ''' attribute names that ReadUpwindTargetTolerance and ReadDownwindTargetTolerance look for.
        ''' Example: 8 and 12 produce OptUpwindPerfTgtTolerance="8" and
        ''' OptDnwindPerfTgtTolerance="12".
        ''' </summary>
        Public Sub SaveTargetTolerances(ByVal XMLFilePath As String, ByVal UpwindTargetTolerance_ As Double, ByVal DownwindTargetTolerance_ As Double)

            Dim doc As XDocument = New XDocument

            If File.Exists(XMLFilePath) Then
                doc = XDocument.Load(XMLFilePath)
            Else
                doc.AddFirst(New XElement("configuration"))
            End If

            Dim root = doc.Root
            Dim elem As XElement
            Dim att As XAttribute


            Try
                If root.Elements("optimum-upwind-performance-target-tolerance").Any Then root.Elements("optimum-upwind-performance-target-tolerance").Remove()
                elem = New XElement("optimum-upwind-performance-target-tolerance")
                root.Add(elem)
                att = New XAttribute("OptUpwindPerfTgtTolerance", UpwindTargetTolerance_)
                elem.Add(att)

                ' The downwind element is handled after the upwind one inside the same Try, so an
                ' exception in the upwind part skips it while the save below still runs.
                If root.Elements("optimum-downwind-performance-target-tolerance").Any Then root.Elements("optimum-downwind-performance-target-tolerance").Remove()
                elem = New XElement("optimum-downwind-performance-target-tolerance")
                root.Add(elem)
                att = New XAttribute("OptDnwindPerfTgtTolerance", DownwindTargetTolerance_)
                elem.Add(att)


            Catch ex As Exception
                '-- default to nothing, client will set to default for this perf table
            End Try


            doc.Save(XMLFilePath)

        End Sub

        ''' <summary>
        ''' Writes the raw-variable flag as ComputeRawVars="True" or "False" on element
        ''' Compute-raw-variables-from-sensor-data. Unlike the VMC flag, the element is always
        ''' written, so Read_CreateRawVariables finds an explicit value rather than relying on
        ''' absence.
        ''' </summary>
        Public Sub Save_CreateRawVariables(ByVal XMLFilePath As String, ByVal bComputeRawVariables As Boolean)

            Dim doc As XDocument = New XDocument

            If File.Exists(XMLFilePath) Then
                doc = XDocument.Load(XMLFilePath)
            Else
                doc.AddFirst(New XElement("configuration"))
            End If

            Dim root = doc.Root
            Dim elem As XElement
            Dim att As XAttribute


            '<Raw Variables>

            Try
                If root.Elements("Compute-raw-variables-from-sensor-data").Any Then root.Elements("Compute-raw-variables-from-sensor-data").Remove()
                elem = New XElement("Compute-raw-variables-from-sensor-data")
                root.Add(elem)
                ' Boolean.ToString gives True or False, which CBool in Read_CreateRawVariables
                ' converts back.
                att = New XAttribute("ComputeRawVars", bComputeRawVariables.ToString)
                elem.Add(att)

            Catch ex As Exception
                '-- default to nothing, client will set to default for this perf table
            End Try

            doc.Save(XMLFilePath)

        End Sub

        ''' <summary>
        ''' Writes the VSpars section in the nested layout: an outer VSpars-Sail-Handling element
        ''' carrying DataFreq and, when stripes are given, an inner element of the same name holding
        ''' one ToXml result per stripe. ReadVSparsConfig reads this layout in its second branch,
        ''' and ReadVSparsDataFreq takes DataFreq from the outer element. Removing the old element
        ''' also discards any Main-Stripes style lists stored on it.
        ''' </summary>
        Public Sub SaveVSparsConfig(ByVal XMLFilePath As String, ByVal DataFreq_ As Integer, ByVal stripes_ As clVSparsStripe())

            Dim doc As XDocument = New XDocument

            If File.Exists(XMLFilePath) Then
                doc = XDocument.Load(XMLFilePath)
            Else
                doc.AddFirst(New XElement("configuration"))
            End If

            Dim root = doc.Root
            Dim elem As XElement
            Dim att As XAttribute


            Try
                If root.Elements("VSpars-Sail-Handling").Any Then root.Elements("VSpars-Sail-Handling").Remove()
                elem = New XElement("VSpars-Sail-Handling")
                root.Add(elem)
                att = New XAttribute("DataFreq", DataFreq_)
                elem.Add(att)

                ' Exit Try skips the stripe part but still reaches Save, so Nothing stores only
                ' the frequency, and ReadVSparsConfig then returns Nothing.
                If IsNothing(stripes_) Then Exit Try

                Dim s As XElement = New XElement("VSpars-Sail-Handling")
                elem.Add(s)

                For j = 0 To UBound(stripes_)
                    ' Stripes are written in array order; a Nothing entry throws and ends the
                    ' loop, keeping only the stripes written before it.
                    s.Add(stripes_(j).ToXml())

                Next

            Catch ex As Exception
                '-- default to nothing, client will set to default for this perf table
            End Try

            doc.Save(XMLFilePath)

        End Sub

        ''' <summary>
        ''' Replaces the Test-Performed-In section with one Eval-Condition per entry of tests, with
        ''' the Subject attribute holding the text after CharCodesToHTML. A Nothing array leaves an
        ''' empty section, which ReadTestPhaseSubjectsFromConfigFileX reads as Nothing.
        ''' </summary>
        Public Sub SaveTestPhaseSubjectsX(ByVal XMLFilePath As String, ByVal tests As String())

            Dim doc As XDocument = New XDocument

            If File.Exists(XMLFilePath) Then
                doc = XDocument.Load(XMLFilePath)
            Else
                doc.AddFirst(New XElement("configuration"))
            End If

            Dim root = doc.Root
            Dim elem, topelem As XElement
            Dim att As XAttribute


            '<Test-Performed-In>

            Try
                If root.Elements("Test-Performed-In").Any Then root.Elements("Test-Performed-In").Remove()
                elem = New XElement("Test-Performed-In")
                root.Add(elem)

                If IsNothing(tests) Then Exit Try

                For j = 0 To UBound(tests)

                    'limit string length to 45 in length
                    If tests(j).Length >= 45 Then
                        ' Truncation writes back into the caller's array, because the array object
                        ' itself is shared, so the caller sees the shortened strings after the
                        ' call. A string of exactly 45 characters keeps its content.
                        tests(j) = Mid$(tests(j), 1, 45)
                    End If

                    ' Empty strings are still written here, unlike in SaveTechnicalProblemTypes. A
                    ' Nothing entry throws on Length and the remaining entries are lost, though
                    ' the file is still saved.
                    topelem = New XElement("Eval-Condition")
                    elem.Add(topelem)
                    att = New XAttribute("Subject", CharCodesToHTML(tests(j)))
                    topelem.Add(att)

                Next


            Catch ex As Exception
                '-- default to nothing, client will set to default for this perf table
            End Try

            doc.Save(XMLFilePath)

        End Sub

        ''' <summary>
        ''' Replaces the Technical-Problems-During section with one Eval-Condition per non-empty
        ''' entry, storing the text in attribute Description after CharCodesToHTML. Because empty
        ''' strings are skipped, saving the array the reader returned, with its leading empty slot,
        ''' does not pile up blank entries.
        ''' </summary>
        Public Sub SaveTechnicalProblemTypes(ByVal XMLFilePath As String, ByVal techtype As String())

            Dim doc As XDocument = New XDocument

            If File.Exists(XMLFilePath) Then
                doc = XDocument.Load(XMLFilePath)
            Else
                doc.AddFirst(New XElement("configuration"))
            End If

            Dim root = doc.Root
            Dim elem, topelem As XElement
            Dim att As XAttribute


            '<Technical-Problems-During>

            Try
                If root.Elements("Technical-Problems-During").Any Then root.Elements("Technical-Problems-During").Remove()
                elem = New XElement("Technical-Problems-During")
                root.Add(elem)

                If IsNothing(techtype) Then Exit Try

                For j = 0 To UBound(techtype)
                    ' Visual Basic compares a Nothing string as equal to an empty string, so
                    ' Nothing entries are skipped as well.
                    If techtype(j) <> "" Then
                        'limit string length to 45 in length
                        If techtype(j).Length >= 45 Then
                            ' As in the subjects saver, truncation changes the caller's array.
                            techtype(j) = Mid$(techtype(j), 1, 45)
                        End If

                        topelem = New XElement("Eval-Condition")
                        elem.Add(topelem)
                        att = New XAttribute("Description", CharCodesToHTML(techtype(j)))
                        topelem.Add(att)

                    End If
                Next


            Catch ex As Exception
                '-- default to nothing, client will set to default for this perf table
            End Try

            doc.Save(XMLFilePath)

        End Sub

        ''' <summary>
        ''' Loads every DataFilter child of the root's DataFilters element into clDataFilter objects
        ''' through FromXML, in file order. Returns Nothing when the file or section is missing or
        ''' holds no filter. On an exception err is set and the filters read before the failure are
        ''' still returned, so a non-Nothing result does not by itself mean success.
        ''' </summary>
        Public Function ReadDataFiltersFromConfigFile(ByVal XMLFilePath As String, ByRef err As String) As clDataFilter()

            Dim dataFilters() As clDataFilter = Nothing
            err = ""

            XMLFilePath = modUtilities.RemoveFirstLastSpecialCharacter(XMLFilePath, "\")

            If Not File.Exists(XMLFilePath) Then
                Return Nothing
            End If

            Try
                Dim doc As XDocument = XDocument.Load(XMLFilePath)
                Dim root As XElement = doc.Root

                Dim dfList As XElement = root.Element("DataFilters")
                Dim df As XElement
                If Not IsNothing(dfList) Then
                    If dfList.Elements("DataFilter").Any Then
                        For Each df In dfList.Elements("DataFilter")
                            If IsNothing(dataFilters) Then
                                ReDim dataFilters(0)
                            Else
                                ReDim Preserve dataFilters(dataFilters.Length)
                            End If

                            dataFilters(UBound(dataFilters)) = New clDataFilter()
                            ' Each DataFilter element receives its array slot before FromXML fills
                            ' it, so every element in the section yields an entry.
                            dataFilters(UBound(dataFilters)).FromXML(df)

                        Next df
                    End If
                End If


            Catch ex As Exception
                err = ex.Message
            End Try
            Return dataFilters


        End Function

        ''' <summary>
        ''' Replaces the DataFilters section with one element per filter from ToXML. A Nothing array
        ''' removes the section entirely, which ReadDataFiltersFromConfigFile then reports as
        ''' Nothing. Errors inside the Try are ignored and the save still runs, while a failure to
        ''' load an existing file raises to the caller.
        ''' </summary>
        Public Sub SaveDataFiltersToConfigFile(ByVal XMLFilePath As String, ByVal dataFilter() As clDataFilter)

            Dim doc As XDocument = New XDocument

            If File.Exists(XMLFilePath) Then
                doc = XDocument.Load(XMLFilePath)
            Else
                doc.AddFirst(New XElement("configuration"))
            End If

            Dim root = doc.Root


            Try
                ' Removal comes before the null check, so passing Nothing clears all stored
                ' filters.
                If root.Elements("DataFilters").Any Then root.Elements("DataFilters").Remove()
                If Not IsNothing(dataFilter) Then
                    Dim dfList As XElement = New XElement("DataFilters")
                    root.Add(dfList)
                    For j = 0 To UBound(dataFilter)
                        dfList.Add(dataFilter(j).ToXML())
                    Next j
                End If
            Catch ex As Exception
            End Try

            ' Written even when building the section failed, so a partly built filter list can
            ' reach disk.
            doc.Save(XMLFilePath)

        End Sub

    End Class


End Namespace
