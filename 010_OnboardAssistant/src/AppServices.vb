''' <summary>
''' The program's services: the current data store, which is the events file in use, and the
''' layout of the forms built in code.
''' </summary>
Friend Module AppServices

    Friend ReadOnly Property CurrentDatabase As CurrentDatabaseInfo
        Get
            Return New CurrentDatabaseInfo()
        End Get
    End Property

    Friend Class CurrentDatabaseInfo
        ''' <summary>
        ''' The name of the events file in use, or "" before one is chosen.
        ''' </summary>
        Public ReadOnly Property Name As String
            Get
                If AppCore.AppState.Data Is Nothing OrElse String.IsNullOrEmpty(AppCore.AppState.Data.EventsFilePath) Then Return ""
                Return IO.Path.GetFileName(AppCore.AppState.Data.EventsFilePath)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Lays a form built in code out in two columns, a row each: a text in the first place becomes
    ''' its label. The form takes the size of its rows.
    ''' </summary>
    Friend Sub AddControlRows(ByVal frm As Form, ByVal rows As Object()())
        frm.AutoSize = True
        frm.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Dim tlp As New TableLayoutPanel With {.ColumnCount = 2, .AutoSize = True, .Dock = DockStyle.Fill}
        For Each row As Object() In rows
            If TypeOf row(0) Is String Then
                tlp.Controls.Add(New Label With {.Text = CStr(row(0)), .AutoSize = True, .Anchor = AnchorStyles.Left})
            Else
                tlp.Controls.Add(CType(row(0), Control))
            End If
            tlp.Controls.Add(CType(row(1), Control))
        Next
        frm.Controls.Add(tlp)
    End Sub

End Module
