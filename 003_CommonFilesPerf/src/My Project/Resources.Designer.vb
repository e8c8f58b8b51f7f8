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
                    resourceMan = New Global.System.Resources.ResourceManager("CommonFilesPerf.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ColonDelim() As String
            Get
                Return ResourceManager.GetString("ColonDelim", Culture)
            End Get
        End Property

        Friend ReadOnly Property CommaDelim() As String
            Get
                Return ResourceManager.GetString("CommaDelim", Culture)
            End Get
        End Property

        Friend ReadOnly Property DelimCOLON() As String
            Get
                Return ResourceManager.GetString("DelimCOLON", Culture)
            End Get
        End Property

        Friend ReadOnly Property DogLeg() As String
            Get
                Return ResourceManager.GetString("DogLeg", Culture)
            End Get
        End Property

        Friend ReadOnly Property Reef() As String
            Get
                Return ResourceManager.GetString("Reef", Culture)
            End Get
        End Property

        Friend ReadOnly Property DateTimeFormat() As String
            Get
                Return ResourceManager.GetString("DateTimeFormat", Culture)
            End Get
        End Property

        Friend ReadOnly Property TimeFormat() As String
            Get
                Return ResourceManager.GetString("TimeFormat", Culture)
            End Get
        End Property
    End Module
End Namespace
