' Turns a log file's header line into a sorted list of distinct labels and marks a fixed set of
' performance variables as calculated from the polar or from a formula. Failures come back through
' err with an empty list, and repeated labels come back through wrng while the labels are still
' returned.
Imports CommonFilesUtil
Imports CommonFilesUtil.modUtilities
Imports MathNet.Numerics

Namespace PerformanceObjects
Partial Public Class clPerfVarSettings

    Public Function GetLabelsFromLogFile(LogFilePath As String, FieldSeparator As String, ByRef wrng As String, ByRef err As String) As List(Of String)

        Dim lstLabels As New List(Of String)
        Dim lstDouble As New List(Of String)
        err = ""
        wrng = ""
        ' Stored on the instance before ReadLabelsLine is called.
        Me.FieldSeparator = FieldSeparator

        Try
            Dim LabelsLine As String = ReadLabelsLine(LogFilePath, 0, Nothing, Nothing, err)
            ' A non-empty err from the read ends the call with an empty list rather than a partial
            ' one.
            If err <> "" Then
                Return New List(Of String)
            End If

            Dim lstLabelsOneRow As New List(Of String)
            Try
                Dim arLabels() As String = Split(LabelsLine, FieldSeparator)
                ' Sorting happens before the frequency renaming, so the result is ordered by the
                ' raw header names, not the renamed ones.
                Array.Sort(arLabels)
                For i = 0 To UBound(arLabels)
                    If arLabels(i) <> "" Then
                        Select Case arLabels(i)
                            ' Both spellings map to one name, so a header with "Frequency_Hz" and
                            ' "Frequency_Hz_" keeps one entry and lists the other in the warning.
                            Case "Frequency_Hz_" : arLabels(i) = perfVarName_Frequency
                            Case "Frequency_Hz" : arLabels(i) = perfVarName_Frequency
                        End Select

                        If lstLabels.Contains(arLabels(i)) Then
                            If Not lstDouble.Contains(arLabels(i)) Then lstDouble.Add(arLabels(i))
                        Else
                            lstLabels.Add(arLabels(i))
                        End If
                    End If
                Next
            Catch ex As Exception
                err = gc(149800)
                Return New List(Of String)
            End Try

            ' The first occurrence of each duplicated label is still returned.
            If lstDouble.Count > 0 Then wrng = gc(149946) & String.Join(gc(3508), lstDouble)

            Return lstLabels
        Catch ex As Exception
            err = ex.Message
            Return New List(Of String)
        End Try

    End Function

    Public Sub SetVarsCalculatedFromPolar()

        ' Each assignment has its own Try with an empty Catch, so an exception on one variable is
        ' ignored and the rest are still set.
        Try
            dcPerfVars(gc(71461)).CalculationType = CalculatedPerfVarType.FromPolar
        Catch ex As Exception
        End Try
        Try
            With dcPerfVars(gc(71572))
                .CalculationType = CalculatedPerfVarType.Formula
                .CalculationFormula = gc(95196)
            End With
        Catch ex As Exception
        End Try

        Try
            dcPerfVars(gc(71902)).CalculationType = CalculatedPerfVarType.FromPolar
        Catch ex As Exception
        End Try
        Try
            With dcPerfVars(gc(15674))
                .CalculationType = CalculatedPerfVarType.Formula
                .CalculationFormula = gc(141366)
            End With
        Catch ex As Exception
        End Try

        Try
            dcPerfVars(gc(72165)).CalculationType = CalculatedPerfVarType.FromPolar
        Catch ex As Exception
        End Try
        Try
            dcPerfVars(gc(71691)).CalculationType = CalculatedPerfVarType.FromPolar
        Catch ex As Exception
        End Try
        Try
            With dcPerfVars(gc(15698))
                .CalculationType = CalculatedPerfVarType.Formula
                .CalculationFormula = gc(142358)
            End With
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
