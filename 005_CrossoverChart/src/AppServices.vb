''' <summary>
''' The application's information (vi: version, product name, copyright), as My.Application
''' gives it. Only the licence prompt (frmMain.HelpAndRenraNexMenus.vb) still reads it through vi.
''' </summary>
Friend Module AppServices

    Public ReadOnly Property vi As My.MyApplication
        Get
            Return My.Application
        End Get
    End Property

End Module
