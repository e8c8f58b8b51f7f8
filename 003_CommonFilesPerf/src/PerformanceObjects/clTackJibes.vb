Imports CommonFilesUtil

Namespace PerformanceObjects
''' <summary>
''' The tacks and jibes of a boat day (TJ) and those the user deleted (deletedTJ). Add appends,
''' Sort puts TJ in time order; Nothing and an empty array both mean none.
''' </summary>
Public Class clTackJibes
    Public TJ() As clTackJibe
    Public deletedTJ() As Date
    Public Event ehMessage(ByVal msg As String, ByVal msgType As CommonFilesUtil.clErrorHandling.MessageTypeEnum)

    Public ReadOnly Property HasTackJibes() As Boolean
        Get
            If IsNothing(TJ) Then Return False
            Return TJ.Length > 0
        End Get
    End Property

    Public Sub Add(ByVal tj_ As clTackJibe)
        AppendToArray(TJ, tj_)
    End Sub

    Public Sub Sort()
        If IsNothing(TJ) OrElse TJ.Length < 2 Then Exit Sub
        Try
            TJ = TJ.OrderBy(Function(x) x.DateTime).ToArray
        Catch ex As Exception
            RaiseEvent ehMessage("clTackJibes.Sort()" & vbCrLf & "  - " & ex.Message, clErrorHandling.MessageTypeEnum.ErrorException)
        End Try
    End Sub

    Public Sub Reset()
        TJ = Nothing
        deletedTJ = Nothing
    End Sub

    ''' <summary>
    ''' The tacks (bTack True) or jibes valid for performance, not deleted; Nothing when none.
    ''' </summary>
    Public Function GetValidTackJibes(ByVal bTack As Boolean) As clTackJibe()
        If Not HasTackJibes Then Return Nothing
        Dim l = TJ.Where(Function(x) x.IsTack = bTack And x.IsValidPerf And Not x.IsDeleted).ToArray
        If l.Length = 0 Then Return Nothing
        Return l
    End Function
End Class
End Namespace
