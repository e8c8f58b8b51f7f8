
' Builds a fixed table of property groups as an in-memory XML literal and turns it into a
' dictionary that maps known performance variable names to the list of values listed under each
' group. Each group's type attribute is first renamed through a chain of equality checks, three
' groups are then excluded, and what remains is matched without regard to case against
' PerfConstants.KNOWN_PERF_VARS. Only groups that find a match enter the result. The table exists
' only inside the function, so each call rebuilds the XML and returns a fresh dictionary, and no
' state is shared between calls. The order of the prop elements matters, because the first group
' to claim a name keeps it.
Namespace PerformanceObjects
    Partial Public Class clPerfVarSettings


        ''' <summary>
        ''' Returns a dictionary whose keys are entries of PerfConstants.KNOWN_PERF_VARS, spelled as
        ''' in that array, and whose values are the type child values of the matching group in
        ''' document order. Groups that are excluded or unmatched are simply absent. If nothing
        ''' matches, the result is an empty dictionary rather than Nothing.
        ''' </summary>
        Private Function LoadPerfXMLFile() As Dictionary(Of String, List(Of String))

            ' The embedded expressions are evaluated each time this literal is constructed, which
            ' happens on every call. Four groups use literal type names and the rest take their
            ' type attribute from A.j.gc calls. The same A.j.gc(122360) expression appears in two
            ' different groups, and each group that survives gets its own copy of that value in
            ' its list.
            Dim xDoc As XElement = <settings>
                                       <prop type=<%= A.j.gc(66033) %>>
                                           <type><%= A.j.gc(116891) %></type>
                                           <type><%= A.j.gc(142425) %></type>
                                           <type><%= A.j.gc(142438) %></type>
                                           <type><%= A.j.gc(142451) %></type>
                                           <type><%= A.j.gc(142480) %></type>
                                           <type><%= A.j.gc(142493) %></type>
                                           <type><%= A.j.gc(142514) %></type>
                                           <type><%= A.j.gc(142529) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(65983) %>>
                                           <type><%= A.j.gc(122360) %></type>
                                           <type><%= A.j.gc(142542) %></type>
                                           <type><%= A.j.gc(142555) %></type>
                                           <type><%= A.j.gc(142586) %></type>
                                           <type><%= A.j.gc(142601) %></type>
                                           <type><%= A.j.gc(142624) %></type>
                                           <type><%= A.j.gc(142639) %></type>
                                           <type><%= A.j.gc(142654) %></type>
                                       </prop>
                                       <prop type="clBool">
                                           <type><%= A.j.gc(123055) %></type>
                                           <type><%= A.j.gc(142663) %></type>
                                           <type><%= A.j.gc(122360) %></type>
                                           <type><%= A.j.gc(136564) %></type>
                                           <type><%= A.j.gc(142686) %></type>
                                           <type><%= A.j.gc(142693) %></type>
                                       </prop>
                                       <prop type="clDateTime">
                                           <type><%= A.j.gc(131928) %></type>
                                           <type><%= A.j.gc(142705) %></type>
                                           <type><%= A.j.gc(142718) %></type>
                                           <type><%= A.j.gc(142735) %></type>
                                           <type><%= A.j.gc(142758) %></type>
                                           <type><%= A.j.gc(142769) %></type>
                                           <type><%= A.j.gc(137163) %></type>
                                           <type><%= A.j.gc(142790) %></type>
                                       </prop>
                                       <prop type="clDouble">
                                           <type><%= A.j.gc(131935) %></type>
                                           <type><%= A.j.gc(142808) %></type>
                                           <type><%= A.j.gc(142817) %></type>
                                           <type><%= A.j.gc(142836) %></type>
                                           <type><%= A.j.gc(142861) %></type>
                                           <type><%= A.j.gc(142874) %></type>
                                           <type><%= A.j.gc(142885) %></type>
                                           <type><%= A.j.gc(142898) %></type>
                                           <type><%= A.j.gc(137176) %></type>
                                       </prop>
                                       <prop type="clInt">
                                           <type><%= A.j.gc(142934) %></type>
                                           <type><%= A.j.gc(142947) %></type>
                                           <type><%= A.j.gc(142966) %></type>
                                           <type><%= A.j.gc(142987) %></type>
                                           <type><%= A.j.gc(143004) %></type>
                                           <type><%= A.j.gc(131942) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(15667) %>>
                                           <type><%= A.j.gc(143011) %></type>
                                           <type><%= A.j.gc(143016) %></type>
                                           <type><%= A.j.gc(143023) %></type>
                                           <type><%= A.j.gc(143042) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(15660) %>>
                                           <type><%= A.j.gc(143055) %></type>
                                           <type><%= A.j.gc(143062) %></type>
                                           <type><%= A.j.gc(143075) %></type>
                                           <type><%= A.j.gc(143090) %></type>
                                           <type><%= A.j.gc(143117) %></type>
                                           <type><%= A.j.gc(143128) %></type>
                                           <type><%= A.j.gc(143163) %></type>
                                           <type><%= A.j.gc(143178) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(9748) %>>
                                           <type><%= A.j.gc(118989) %></type>
                                           <type><%= A.j.gc(143193) %></type>
                                           <type><%= A.j.gc(143208) %></type>
                                           <type><%= A.j.gc(143235) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(5186) %>>
                                           <type><%= A.j.gc(143262) %></type>
                                           <type><%= A.j.gc(143269) %></type>
                                           <type><%= A.j.gc(143284) %></type>
                                           <type><%= A.j.gc(143303) %></type>
                                           <type><%= A.j.gc(143330) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(70744) %>>
                                           <type><%= A.j.gc(143357) %></type>
                                           <type><%= A.j.gc(143364) %></type>
                                           <type><%= A.j.gc(143379) %></type>
                                           <type><%= A.j.gc(143406) %></type>
                                           <type><%= A.j.gc(143421) %></type>
                                           <type><%= A.j.gc(143434) %></type>
                                           <type><%= A.j.gc(143453) %></type>
                                           <type><%= A.j.gc(143488) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(77764) %>>
                                           <type><%= A.j.gc(143503) %></type>
                                           <type><%= A.j.gc(143512) %></type>
                                           <type><%= A.j.gc(143531) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(73577) %>>
                                           <type><%= A.j.gc(143540) %></type>
                                           <type><%= A.j.gc(143553) %></type>
                                           <type><%= A.j.gc(143576) %></type>
                                           <type><%= A.j.gc(143595) %></type>
                                           <type><%= A.j.gc(143616) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(77660) %>>
                                           <type><%= A.j.gc(143623) %></type>
                                           <type><%= A.j.gc(143630) %></type>
                                           <type><%= A.j.gc(143643) %></type>
                                           <type><%= A.j.gc(143662) %></type>
                                           <type><%= A.j.gc(143695) %></type>
                                           <type><%= A.j.gc(143734) %></type>
                                           <type><%= A.j.gc(143753) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(15707) %>>
                                           <type><%= A.j.gc(143768) %></type>
                                           <type><%= A.j.gc(143775) %></type>
                                           <type><%= A.j.gc(143788) %></type>
                                           <type><%= A.j.gc(143811) %></type>
                                           <type><%= A.j.gc(143842) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(143859) %>>
                                           <type><%= A.j.gc(143872) %></type>
                                           <type><%= A.j.gc(143879) %></type>
                                           <type><%= A.j.gc(143892) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(80109) %>>
                                           <type><%= A.j.gc(143907) %></type>
                                           <type><%= A.j.gc(143924) %></type>
                                           <type><%= A.j.gc(143933) %></type>
                                           <type><%= A.j.gc(143956) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(15653) %>>
                                           <type><%= A.j.gc(143963) %></type>
                                           <type><%= A.j.gc(143978) %></type>
                                           <type><%= A.j.gc(143985) %></type>
                                           <type><%= A.j.gc(144020) %></type>
                                           <type><%= A.j.gc(144055) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(24268) %>>
                                           <type><%= A.j.gc(144098) %></type>
                                           <type><%= A.j.gc(144113) %></type>
                                           <type><%= A.j.gc(144120) %></type>
                                           <type><%= A.j.gc(144155) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(144190) %>>
                                           <type><%= A.j.gc(144203) %></type>
                                           <type><%= A.j.gc(144216) %></type>
                                           <type><%= A.j.gc(144231) %></type>
                                           <type><%= A.j.gc(144244) %></type>
                                           <type><%= A.j.gc(144257) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(144276) %>>
                                           <type><%= A.j.gc(144285) %></type>
                                           <type><%= A.j.gc(144294) %></type>
                                           <type><%= A.j.gc(144313) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(79981) %>>
                                           <type><%= A.j.gc(144328) %></type>
                                           <type><%= A.j.gc(144345) %></type>
                                           <type><%= A.j.gc(144352) %></type>
                                           <type><%= A.j.gc(144377) %></type>
                                           <type><%= A.j.gc(144386) %></type>
                                           <type><%= A.j.gc(144397) %></type>
                                           <type><%= A.j.gc(144412) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(144421) %>>
                                           <type><%= A.j.gc(144438) %></type>
                                           <type><%= A.j.gc(144453) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(144470) %>>
                                           <type><%= A.j.gc(144487) %></type>
                                           <type><%= A.j.gc(144502) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(72421) %>>
                                           <type><%= A.j.gc(144519) %></type>
                                           <type><%= A.j.gc(144538) %></type>
                                           <type><%= A.j.gc(96575) %></type>
                                           <type><%= A.j.gc(144559) %></type>
                                           <type><%= A.j.gc(144572) %></type>
                                           <type><%= A.j.gc(144595) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(144616) %>>
                                           <type><%= A.j.gc(144631) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(144644) %>>
                                           <type><%= A.j.gc(144655) %></type>
                                           <type><%= A.j.gc(144666) %></type>
                                           <type><%= A.j.gc(144679) %></type>
                                           <type><%= A.j.gc(144698) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(78695) %>>
                                           <type><%= A.j.gc(144743) %></type>
                                           <type><%= A.j.gc(144756) %></type>
                                           <type><%= A.j.gc(144771) %></type>
                                           <type><%= A.j.gc(144786) %></type>
                                           <type><%= A.j.gc(144819) %></type>
                                           <type><%= A.j.gc(144852) %></type>
                                           <type><%= A.j.gc(144893) %></type>
                                           <type><%= A.j.gc(144908) %></type>
                                           <type><%= A.j.gc(144915) %></type>
                                       </prop>
                                       <prop type=<%= A.j.gc(80274) %>>
                                           <type><%= A.j.gc(144936) %></type>
                                           <type><%= A.j.gc(144951) %></type>
                                           <type><%= A.j.gc(144968) %></type>
                                           <type><%= A.j.gc(144981) %></type>
                                           <type><%= A.j.gc(145000) %></type>
                                           <type><%= A.j.gc(145025) %></type>
                                           <type><%= A.j.gc(145054) %></type>
                                           <type><%= A.j.gc(145093) %></type>
                                           <type><%= A.j.gc(145110) %></type>
                                           <type><%= A.j.gc(145121) %></type>
                                       </prop>
                                   </settings>

            ' The dictionary uses the default ordinal, case-sensitive comparer. Keys always come
            ' from the array's spelling, so groups whose types differ from it only in case still
            ' land on a single key.
            Dim dct As Dictionary(Of String, List(Of String)) = New Dictionary(Of String, List(Of String))
            ' Elements("prop") yields only the direct prop children of settings, in document
            ' order, and that order decides which group wins when two groups map to the same name.
            For Each pt As XElement In xDoc.Elements("prop")
                ' This is reset for each group, and an empty string means that no known variable
                ' matched. The later test at 252 relies on that.
                Dim sName As String = ""
                ' Every prop element in the literal carries a type attribute, so Value is read
                ' safely here. A new prop added without that attribute would make Attribute return
                ' Nothing and throw a NullReferenceException.
                Dim sType = pt.Attribute("type").Value
                ' These four renames map the literal type names to the spellings searched for in
                ' the known-variable list. For example, the clDateTime group is looked up as
                ' clDate, and if found it contributes its 8 values.
                If sType = "clDateTime" Then sType = "clDate"
                ' The clDouble group, with 9 type children, is looked up as clDecimal.
                If sType = "clDouble" Then sType = "clDecimal"
                ' The clInt group, with 6 type children, is looked up as clIntUnitized. If
                ' KNOWN_PERF_VARS contained that name in any casing, the result would gain that
                ' key holding those 6 values.
                If sType = "clInt" Then sType = "clIntUnitized"
                ' The clBool group, with 6 type children, is looked up as clVBBoolean.
                If sType = "clBool" Then sType = "clVBBoolean"
                ' These are independent If statements rather than ElseIf, so each one tests the
                ' value left by the statements above it. A renamed value that equals a later
                ' left-hand value would be renamed a second time, so keep this ordering in mind
                ' when adding or reordering mappings.
                If sType = A.j.gc(66033) Then sType = A.j.gc(94351)
                ' This renames the second group's type before the lookup, in the same way as the
                ' mapping above.
                If sType = A.j.gc(65983) Then sType = A.j.gc(94360)
                ' These mappings cover groups whose type attribute comes from A.j.gc, and they
                ' apply only when the current value equals the left-hand result exactly, including
                ' case.
                If sType = A.j.gc(144421) Then sType = A.j.gc(73359)
                If sType = A.j.gc(144470) Then sType = A.j.gc(73470)
                If sType = A.j.gc(72421) Then sType = A.j.gc(72421)
                ' This is the last rename. Anything not mapped by this point is looked up under
                ' its original type value.
                If sType = A.j.gc(143859) Then sType = A.j.gc(79595)

                ' Groups whose type equals one of these three values are skipped entirely. They
                ' are still built into the XML but never reach the dictionary. The comparison runs
                ' after renaming, so it tests the renamed value.
                If sType <> A.j.gc(144190) AndAlso sType <> A.j.gc(144276) AndAlso sType <> A.j.gc(144644) Then
                    ' UBound gives the last valid index of the array. For an empty array it
                    ' returns -1, so the loop body never runs and every group is dropped.
                    Dim iCnt As Integer = UBound(PerfConstants.KNOWN_PERF_VARS)
                    ' The search is linear over the whole known-variable array, repeated for each
                    ' group that is not excluded.
                    For i = 0 To iCnt
                        ' Both sides are upper-cased with ToUpper, which uses the current culture,
                        ' so the match ignores case. For example, a group typed clDate would match
                        ' an array entry spelled CLDATE.
                        If sType.ToUpper() = PerfConstants.KNOWN_PERF_VARS(i).ToUpper() Then
                            ' The array's own spelling is kept as the key, not the XML's, so
                            ' callers see the canonical name.
                            sName = PerfConstants.KNOWN_PERF_VARS(i)
                            ' The first array entry that matches wins. If the array held two
                            ' entries differing only by case, only the earlier one could ever be
                            ' used as a key.
                            Exit For
                        End If
                    Next
                    ' An unmatched group is dropped silently, with no error or log, so a misspelt
                    ' rename simply makes that group's values disappear from the result.
                    If sName <> "" Then
                        ' When two groups resolve to the same known name, the earlier group keeps
                        ' the key. The later group's values are discarded, not merged.
                        If Not dct.ContainsKey(sName) Then
                            ' The empty list is created before filling, so a group with no type
                            ' children would still produce a key mapped to an empty list.
                            dct.Add(sName, New List(Of String))
                            ' Only direct type children are read, in document order, and duplicate
                            ' values within one group are kept as they are.
                            For Each vlu As XElement In pt.Elements("type")
                                ' XElement.Value returns the element's concatenated text content,
                                ' which here is the single embedded value of that type element.
                                dct(sName).Add(vlu.Value)
                            Next
                        End If
                    End If
                End If
            Next
            ' The caller receives a freshly built dictionary on every call, so changes made to it
            ' do not carry over to the next call.
            Return dct

        End Function

    End Class


End Namespace
