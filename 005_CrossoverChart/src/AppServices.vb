''' <summary>
''' The application's information (vi: version, product name, copyright), as My.Application
''' gives it. Only the licence prompt (frmMain.8) still reads it through vi.
''' </summary>
Friend Module AppServices

    Public ReadOnly Property vi As My.MyApplication
        Get
            Return My.Application
        End Get
    End Property

End Module
