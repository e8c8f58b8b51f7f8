' Keeps two dictionaries keyed by property name: an inventory that lists the allowed values for
' each property, and a configuration that holds the chosen value for each property. The
' constructor seeds both with a "BoatModel" entry. Callers list properties and values in sorted
' order, check new names against forbidden characters, and compare either dictionary with an
' external copy.
Imports CommonFilesUtil.modUtilities

Namespace PerformanceObjects
    Public Class clBoatDayConfig

        ''' <summary>
        ''' Maps each property to the array of values it may take; for example, "BoatModel" allows
        ''' M1 to M4.
        ''' </summary>
        Public dcBoatDayConfigInventory As New Dictionary(Of String, String())
        Public dcBoatDayConfig As New Dictionary(Of String, String)
        ''' <summary>
        ''' Characters that GetIllegalCharacters looks for when IsLegalName checks a new property
        ''' name.
        ''' </summary>
        Private sFieldNameForbiddenCharacters As String = "<>!#$%^&/{}[]:;?,''''`~\*"

        Public Sub New()
            InitializeBoatDayConfig()
            InitializeBoatDayConfigInventory()
        End Sub

        Public Sub InitializeBoatDayConfig()
            ' Replacing the dictionary discards all existing entries, not just BoatModel.
            dcBoatDayConfig = New Dictionary(Of String, String)
            dcBoatDayConfig.Add("BoatModel", "")
        End Sub

        Public Sub InitializeBoatDayConfigInventory()
            dcBoatDayConfigInventory = New Dictionary(Of String, String())
            Dim sField() = {"M1", "M2", "M3", "M4"}
            dcBoatDayConfigInventory.Add("BoatModel", sField)
        End Sub

        '***FIELD NAMES AND PROPERTIES
        Public Function IsLegalName(ByVal name As String, ByRef illegalChars As String) As Boolean
            ' Nothing and "" are rejected before any scan, and illegalChars is left unchanged in
            ' that case.
            If IsNothing(name) = True OrElse name = "" Then Return False

            illegalChars = GetIllegalCharacters(name, sFieldNameForbiddenCharacters)
            If illegalChars = "" Then Return True

            Return False
        End Function

        Public Function GetAllProperties() As String()
            Dim lstStr = dcBoatDayConfigInventory.Keys.ToList
            lstStr.Sort()

            Return lstStr.ToArray
        End Function

        Public Function GetAllFields(ByVal prop As String) As String()
            If dcBoatDayConfigInventory.ContainsKey(prop) = False Then Return Nothing
            Try
                ' Returns the stored array itself, so a caller that changes its elements also
                ' changes the inventory.
                Return dcBoatDayConfigInventory(prop)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        '***PROPERTY VALUES
        Public Function HasBoatDayProperties() As Boolean
            If dcBoatDayConfig.Count = 0 Then Return False

            Return True
        End Function

        Public Function GetAllBoatDayProperties() As String()
            Dim lstKeys = dcBoatDayConfig.Keys.ToList
            lstKeys.Sort()

            Return lstKeys.ToArray
        End Function

        Public Function GetBoatDayValue(ByVal prop As String) As String
            If dcBoatDayConfig.ContainsKey(prop) = False Then Return ""

            Try
                Return dcBoatDayConfig(prop)
            Catch ex As Exception
                Return ""
            End Try
        End Function

        Public Function EqualTo_BoatDayConfig(ByVal hsh As Hashtable) As Boolean
            If IsNothing(hsh) = True Then Return False
            ' Keys must match in both directions and the counts must agree; values are then
            ' compared as strings, where a Nothing value in the hashtable equals "".
            If hsh.Count <> dcBoatDayConfig.Count Then Return False

            'Hashtable
            For Each tac As String In hsh.Keys
                If dcBoatDayConfig.ContainsKey(tac) = False Then Return False
            Next

            'Dictionary
            For Each tac In dcBoatDayConfig.Keys
                If hsh.ContainsKey(tac) = False Then Return False
            Next

            'hash & Dictionary
            For Each tac In dcBoatDayConfig.Keys
                If dcBoatDayConfig(tac) <> CStr(hsh(tac)) Then Return False
            Next

            Return True
        End Function

        ''' <summary>
        ''' Keys must match exactly, but each value array is compared as a set: order and repeats
        ''' are ignored, so {"M1","M2"} equals {"M2","M1","M1"}.
        ''' </summary>
        Public Function EqualTo_BoatDayConfigInventory(ByVal dc As Dictionary(Of String, String())) As Boolean
            If IsNothing(dc) = True Then Return False
            If dc.Count <> dcBoatDayConfigInventory.Count Then Return False

            'LHS dictionary
            For Each prop In dc.Keys
                If dcBoatDayConfigInventory.ContainsKey(prop) = False Then Return False
            Next

            'RHS dictionary
            For Each prop In dcBoatDayConfigInventory.Keys
                If dc.ContainsKey(prop) = False Then Return False
            Next

            'Dictionary & Dictionary
            For Each prop In dcBoatDayConfigInventory.Keys
                Dim sBC = dcBoatDayConfigInventory(prop)
                Dim sRefBC = dc(prop)

                'LHS Array elements
                For i As Integer = 0 To UBound(sBC)
                    ' Each array is checked for containment in the other, which is what makes the
                    ' comparison ignore order.
                    If sRefBC.Contains(sBC(i)) = False Then Return False
                Next

                'RHS array elements
                For i As Integer = 0 To UBound(sRefBC)
                    If sBC.Contains(sRefBC(i)) = False Then Return False
                Next
            Next

            Return True
        End Function
    End Class
End Namespace
