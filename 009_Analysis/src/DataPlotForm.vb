' Declares private form state only: a string, two string lists, two integers, and Boolean flags
' defaulting to True and False.
Partial Public Class DataPlotForm
    Private lstrClm As String = ""

    Private lststrClmNum As New List(Of String)
    Private lststrClmStr As New List(Of String)

    '▼数値カラムの場合は表示を切り替え
    Private lbolClmIsNum As Boolean = True

    Private lintClmValsOthsCnt As Integer = 0
    Private lintClmVals As Integer

    Private lbolInitDone As Boolean = False
End Class
