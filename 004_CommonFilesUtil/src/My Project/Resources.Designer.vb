Namespace My.Resources

    '''<summary>
    '''  The strings of Resources.resx.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("CommonFilesUtil.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property MESSAGE_APPLICATION_ENVIRONMENT_ERROR() As String
            Get
                Return ResourceManager.GetString("MESSAGE_APPLICATION_ENVIRONMENT_ERROR", Culture)
            End Get
        End Property
    End Module
End Namespace
