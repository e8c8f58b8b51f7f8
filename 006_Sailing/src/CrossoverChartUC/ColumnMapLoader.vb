Namespace CrossoverChartUC
    ''' <summary>
    ''' Reads a column mapping saved as text: lines "ControlName=value", optionally grouped under
    ''' "[worksheet]" headings, and puts each value in the control of that name.
    ''' </summary>
    Public Module ColumnMapLoader

        ''' <summary>
        ''' Fills the controls in controls (keyed by their Name) from the lines of filePath that stand
        ''' under no heading or under the heading sheetName. False, with the reason in message, when
        ''' the file can't be read.
        ''' </summary>
        Public Function LoadTextFileDataHT(ByVal filePath As String, ByVal controls As Hashtable, ByVal sheetName As String, ByRef message As String) As Boolean
            Try
                Dim section As String = ""
                For Each ln As String In IO.File.ReadAllLines(filePath)
                    ln = ln.Trim()
                    If ln.StartsWith("[") AndAlso ln.EndsWith("]") Then section = ln.Substring(1, ln.Length - 2) : Continue For
                    If section <> "" AndAlso section <> sheetName Then Continue For
                    Dim eq As Integer = ln.IndexOf("="c)
                    If eq <= 0 OrElse Not controls.ContainsKey(ln.Substring(0, eq)) Then Continue For
                    Dim value As String = ln.Substring(eq + 1)
                    Dim c As Object = controls(ln.Substring(0, eq))
                    If TypeOf c Is NumericUpDown Then
                        CType(c, NumericUpDown).Value = CDec(value)
                    ElseIf TypeOf c Is CheckBox Then
                        CType(c, CheckBox).Checked = CBool(value)
                    ElseIf TypeOf c Is Control Then
                        CType(c, Control).Text = value
                    End If
                Next
                message = ""
                Return True
            Catch ex As Exception
                message = ex.Message
                Return False
            End Try
        End Function

    End Module
End Namespace
