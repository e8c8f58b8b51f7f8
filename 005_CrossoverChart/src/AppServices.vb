''' <summary>
''' The application's information (vi: version, product name, copyright) and the computer's
''' services (vh: special folders), as My.Application and My.Computer give them.
''' </summary>
Friend Module AppServices

    Public ReadOnly Property vi As My.MyApplication
        Get
            Return My.Application
        End Get
    End Property

    Public ReadOnly Property vh As My.MyComputer
        Get
            Return My.Computer
        End Get
    End Property

End Module
