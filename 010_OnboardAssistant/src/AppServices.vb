''' <summary>
''' The program's services: the computer (file system) and the current data store, which is the
''' events file in use.
''' </summary>
Friend Module AppServices

    Friend ReadOnly Property Computer As Microsoft.VisualBasic.Devices.Computer
        Get
            Return My.Computer
        End Get
    End Property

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

End Module
