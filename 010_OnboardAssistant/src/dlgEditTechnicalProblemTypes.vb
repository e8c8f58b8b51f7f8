Public Class dlgEditTechnicalProblemTypes
    'one day I will find out how to derive from dlgSimpleOKCancelBase
    ' but this isn't that day

#Region "Constructor & Destructor"
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
    End Sub
#End Region


#Region "Modify Names"
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        '-----------------------------------------------
        'Just get me outta here!
        '-----------------------------------------------

        DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

#End Region

    Public Property TechnicalProblemTypes() As String()
        Get
            Try
                Dim ProbTypes As New List(Of String)
                ' Splits on CRLF, the separator the setter joins with. Example: lines "b", "a",
                ' "", "b" read back as "", "a", "b".
                Dim vLines() As String = Split(txtTypes.Text, vbCrLf)
                For I As Integer = 0 To UBound(vLines)
                    If vLines(I) <> "" Then
                        'looks like we got one. Make sure that one that matches wasn't used before
                        If Not ProbTypes.Contains(vLines(I)) Then
                            ProbTypes.Add(vLines(I))
                        End If
                    End If
                Next
                ProbTypes.Sort()
                ' Added after sorting so it always stays first; passed back through the setter it
                ' becomes an empty line, which is skipped here, so it never doubles.
                ProbTypes.Insert(0, "") 'add a blank at the beginning
                Return ProbTypes.ToArray
            Catch ex As Exception
                ' Any failure still yields the single blank entry.
                Return {""}
            End Try
        End Get
        Set(value As String())
            If IsNothing(value) Then
                txtTypes.Text = ""
            Else
                txtTypes.Text = String.Join(vbCrLf, value)
            End If
        End Set
    End Property

    Private Sub dlgEditTechnicalProblemTypes_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim hasFocus As Boolean = txtTypes.Focus
        Me.ActiveControl = txtTypes
    End Sub


End Class
