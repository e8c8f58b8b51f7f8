' Holds one sailing test record as public fields and moves it between three forms: a copy via
' Clone, access by field name through the default Value property, and an XML element built by
' GetXElement and read back by FromXElement. The Value setter skips DBNull, so the object can be
' filled column by column from database rows. GetXElement and FromXElement use the same element
' and attribute names, so an element written by one can be read by the other. TestTitle,
' Description and TestResult pass through CharCodesToHTML on write and HTMLToCharCodes on read.
Imports CommonFilesUtil.modUtilities
Imports System.Xml.Linq
Namespace PerformanceObjects
Public Class clSailingTest
    'Testing on sailing
    'db stuff
    Public idTest As Long
    Public TestType As String
    Public TestTitle As String
    Public DateOfTest As String
    Public Description As String
    Public IsActive As Boolean
    Public TestCompleted As Boolean
    Public HeadOfTest As String
    Public TimeTestCompleted As DateTime
    Public TestDurationMinutes As Integer
    Public TestResult As String

    ''' <summary>
    ''' These defaults are the same values FromXElement falls back to when an element or attribute
    ''' is absent, including idTest -1 when the idTest attribute is missing.
    ''' </summary>
    Public Sub New()
        idTest = -1
        TestType = ""
        TestTitle = ""
        ' DateOfTest is a String, so DateTime.MinValue is converted to its text form here rather
        ' than stored as a date.
        DateOfTest = DateTime.MinValue
        Description = ""
        IsActive = True
        TestCompleted = False
        HeadOfTest = ""
        TimeTestCompleted = DateTime.MinValue
        TestDurationMinutes = 0
        TestResult = ""
    End Sub

    ''' <summary>
    ''' Every field is a value type or an immutable String, so the copy shares nothing mutable with
    ''' the original and either can be edited independently.
    ''' </summary>
    Public Function Clone() As clSailingTest
        Return New clSailingTest With
        {
            .idTest = idTest,
            .TestType = TestType,
            .TestTitle = TestTitle,
            .DateOfTest = DateOfTest,
            .Description = Description,
            .IsActive = IsActive,
            .TestCompleted = TestCompleted,
            .HeadOfTest = HeadOfTest,
            .TimeTestCompleted = TimeTestCompleted,
            .TestDurationMinutes = TestDurationMinutes,
            .TestResult = TestResult
        }

    End Function
    ''' <summary>
    ''' This is the default property, so obj("TestTitle") reads or writes a field by name; LCase
    ''' makes the match case-insensitive, so "TESTTITLE" and "testtitle" both reach TestTitle.
    ''' </summary>
    Default Public Property Value(ByVal PropName As String) As Object
        Get
            Select Case LCase(PropName)
                Case "idtest"
                    Return idTest
                Case "testtype"
                    Return TestType
                Case "testtitle"
                    Return TestTitle
                Case "dateoftest"
                    Return DateOfTest
                Case "description"
                    Return Description
                Case "isactive"
                    Return IsActive
                Case "testcompleted"
                    Return TestCompleted
                Case "headoftest"
                    Return HeadOfTest
                Case "timetestcompleted"
                    Return TimeTestCompleted
                Case "testdurationminutes"
                    Return TestDurationMinutes
                Case "testresult"
                    Return TestResult

            End Select
            ' An unknown name yields an empty string instead of an error, so a misspelled name
            ' reads the same as an empty text field.
            Return ""
        End Get
        Set(value As Object)
            ' Any failed conversion is caught below and ignored, leaving that field unchanged; for
            ' example, setting "testdurationminutes" to "abc" keeps the old duration.
            Try
                ' A DBNull leaves the field as it is, so null database columns keep the
                ' constructor defaults.
                If TypeOf (value) Is System.DBNull Then Return
                Select Case LCase(PropName)
                    Case "idtest"
                        idTest = CType(value, Long)
                    Case "testtype"
                        TestType = CType(value, String)
                    Case "testtitle"
                        TestTitle = CType(value, String)
                    Case "dateoftest"
                        ' The converted Date is turned back into text on assignment because
                        ' DateOfTest is a String.
                        DateOfTest = CType(value, Date)
                    Case "description"
                        Description = CType(value, String)
                    Case "isactive"
                        IsActive = CType(value, Boolean)
                    Case "testcompleted"
                        TestCompleted = CType(value, Boolean)
                    Case "headoftest"
                        HeadOfTest = CType(value, String)
                    Case "timetestcompleted"
                        ' The value is first converted to text and then parsed, so both a Date and
                        ' a date string are accepted; likewise an Integer 45 for the duration
                        ' below becomes "45" and then 45.
                        TimeTestCompleted = CType(CType(value, String), Date)
                    Case "testdurationminutes"
                        TestDurationMinutes = CType(CType(value, String), Integer)
                    Case "testresult"
                        TestResult = CType(value, String)

                End Select

            Catch ex As Exception

            End Try
        End Set

    End Property
    ''' <summary>
    ''' Builds a SailingTest element with idTest as an attribute and one child per remaining field,
    ''' each holding its value in a Value attribute; the function name serves as the return variable
    ''' throughout.
    ''' </summary>
    Public Function GetXElement() As XElement

        Dim X As XElement
        Dim X1 As XAttribute

        GetXElement = New XElement("SailingTest")
        X1 = New XAttribute("idTest", idTest)
        GetXElement.Add(X1)
        X = New XElement("testtype")
        GetXElement.Add(X)
        X1 = New XAttribute("Value", TestType)
        X.Add(X1)
        X = New XElement("testtitle")
        GetXElement.Add(X)
        X1 = New XAttribute("Value", CharCodesToHTML(TestTitle))
        X.Add(X1)
        X = New XElement("dateoftest")
        GetXElement.Add(X)
        X1 = New XAttribute("Value", DateToString(DateOfTest))
        X.Add(X1)
        X = New XElement("description")
        GetXElement.Add(X)
        X1 = New XAttribute("Value", CharCodesToHTML(Description))
        X.Add(X1)
        X = New XElement("isactive")
        GetXElement.Add(X)
        ' Boolean ToString gives "True" or "False", which the Boolean conversion in FromXElement
        ' reads back.
        X1 = New XAttribute("Value", IsActive.ToString)
        X.Add(X1)
        X = New XElement("testcompleted")
        GetXElement.Add(X)
        X1 = New XAttribute("Value", TestCompleted.ToString)
        X.Add(X1)
        X = New XElement("headoftest")
        GetXElement.Add(X)
        X1 = New XAttribute("Value", HeadOfTest)
        X.Add(X1)
        X = New XElement("timetestcompleted")
        GetXElement.Add(X)
        X1 = New XAttribute("Value", TimeToString(TimeTestCompleted))
        X.Add(X1)
        X = New XElement("testdurationminutes")
        GetXElement.Add(X)
        X1 = New XAttribute("Value", TestDurationMinutes)
        X.Add(X1)
        X = New XElement("testresult")
        GetXElement.Add(X)
        X1 = New XAttribute("Value", CharCodesToHTML(TestResult))
        X.Add(X1)

    End Function
    ''' <summary>
    ''' Overwrites every field from xEl: present children are converted, and absent ones reset to
    ''' the constructor defaults, so no earlier value survives a successful call; the root element's
    ''' name is not checked.
    ''' </summary>
    Public Function FromXElement(ByVal xEl As XElement, ByRef err As String) As Boolean
        err = ""
        Try

            ' idTest is read from an attribute on xEl itself, matching where GetXElement writes
            ' it; text that does not convert to Long jumps to the outer catch.
            If xEl.Attributes("idTest").Any Then
                idTest = CType(xEl.Attribute("idTest").Value, Long)
            Else
                idTest = -1
            End If

            If xEl.Elements("testtype").Any Then
                ' A present child without a Value attribute makes .Value fail on Nothing, which
                ' also ends the load in the outer catch.
                TestType = xEl.Elements("testtype").First.Attribute("Value").Value
            Else
                TestType = ""
            End If

            If xEl.Elements("testtitle").Any Then
                TestTitle = HTMLToCharCodes(xEl.Elements("testtitle").First.Attribute("Value").Value)
            Else
                TestTitle = ""
            End If

            If xEl.Elements("dateoftest").Any Then
                ' Only the two date fields have their own Try, so a bad date falls back to
                ' DateTime.MinValue and the load continues.
                Try
                    DateOfTest = CType(xEl.Elements("dateoftest").First.Attribute("Value").Value, Date)
                Catch ex As Exception
                    DateOfTest = DateTime.MinValue
                End Try
            Else
                DateOfTest = DateTime.MinValue
            End If

            If xEl.Elements("description").Any Then
                Description = HTMLToCharCodes(xEl.Elements("description").First.Attribute("Value").Value)
            Else
                Description = ""
            End If

            If xEl.Elements("isactive").Any Then
                IsActive = CType(xEl.Elements("isactive").First.Attribute("Value").Value, Boolean)
            Else
                IsActive = True
            End If

            If xEl.Elements("testcompleted").Any Then
                TestCompleted = CType(xEl.Elements("testcompleted").First.Attribute("Value").Value, Boolean)
            Else
                TestCompleted = False
            End If

            If xEl.Elements("headoftest").Any Then
                HeadOfTest = xEl.Elements("headoftest").First.Attribute("Value").Value
            Else
                HeadOfTest = ""
            End If

            If xEl.Elements("timetestcompleted").Any Then
                Try
                    TimeTestCompleted = CType(xEl.Elements("timetestcompleted").First.Attribute("Value").Value, Date)
                Catch ex As Exception
                    TimeTestCompleted = DateTime.MinValue
                End Try
            Else
                TimeTestCompleted = DateTime.MinValue
            End If

            If xEl.Elements("testdurationminutes").Any Then
                ' A non-numeric duration, like a bad id or Boolean, is not caught locally and ends
                ' the load through the outer catch.
                TestDurationMinutes = CType(xEl.Elements("testdurationminutes").First.Attribute("Value").Value, Integer)
            Else
                TestDurationMinutes = 0
            End If

            If xEl.Elements("testresult").Any Then
                TestResult = HTMLToCharCodes(xEl.Elements("testresult").First.Attribute("Value").Value)
            Else
                TestResult = ""
            End If

            Return True
        Catch ex As Exception
            ' On failure err gets the exception text and False is returned, but fields assigned
            ' before the failing one keep their new values, so the object can hold a mix of old
            ' and new data.
            err = ex.Message

        End Try
        Return False
    End Function

End Class
End Namespace
