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

        Friend ReadOnly Property rTh_PrevThreadRunning() As String
            Get
                Return ResourceManager.GetString("rTh_PrevThreadRunning", Culture)
            End Get
        End Property

        Friend ReadOnly Property rTh_ThreadError() As String
            Get
                Return ResourceManager.GetString("rTh_ThreadError", Culture)
            End Get
        End Property

        Friend ReadOnly Property rTh_StartExtraction() As String
            Get
                Return ResourceManager.GetString("rTh_StartExtraction", Culture)
            End Get
        End Property

        Friend ReadOnly Property rTh_CountingLines() As String
            Get
                Return ResourceManager.GetString("rTh_CountingLines", Culture)
            End Get
        End Property

        Friend ReadOnly Property rTh_NumberOfLines() As String
            Get
                Return ResourceManager.GetString("rTh_NumberOfLines", Culture)
            End Get
        End Property

        Friend ReadOnly Property rTh_CheckHeaderFields() As String
            Get
                Return ResourceManager.GetString("rTh_CheckHeaderFields", Culture)
            End Get
        End Property

        Friend ReadOnly Property rTh_NoTimeFieldAvailable() As String
            Get
                Return ResourceManager.GetString("rTh_NoTimeFieldAvailable", Culture)
            End Get
        End Property

        Friend ReadOnly Property rTh_FieldNotFound() As String
            Get
                Return ResourceManager.GetString("rTh_FieldNotFound", Culture)
            End Get
        End Property

        Friend ReadOnly Property rTh_InHeader() As String
            Get
                Return ResourceManager.GetString("rTh_InHeader", Culture)
            End Get
        End Property

        Friend ReadOnly Property rTh_StartDataExtraction() As String
            Get
                Return ResourceManager.GetString("rTh_StartDataExtraction", Culture)
            End Get
        End Property

        Friend ReadOnly Property rTh_PhaseNumField() As String
            Get
                Return ResourceManager.GetString("rTh_PhaseNumField", Culture)
            End Get
        End Property

        Friend ReadOnly Property rTh_PhaseCheckError() As String
            Get
                Return ResourceManager.GetString("rTh_PhaseCheckError", Culture)
            End Get
        End Property

        Friend ReadOnly Property rTh_LineInBlank() As String
            Get
                Return ResourceManager.GetString("rTh_LineInBlank", Culture)
            End Get
        End Property

        Friend ReadOnly Property rTh_ErrorAtLine() As String
            Get
                Return ResourceManager.GetString("rTh_ErrorAtLine", Culture)
            End Get
        End Property

        Friend ReadOnly Property rTh_AbortExtra() As String
            Get
                Return ResourceManager.GetString("rTh_AbortExtra", Culture)
            End Get
        End Property

        Friend ReadOnly Property rTh_OperationRes1() As String
            Get
                Return ResourceManager.GetString("rTh_OperationRes1", Culture)
            End Get
        End Property

        Friend ReadOnly Property rTh_RowsExtractedFrom() As String
            Get
                Return ResourceManager.GetString("rTh_RowsExtractedFrom", Culture)
            End Get
        End Property

        Friend ReadOnly Property rTh_Lines() As String
            Get
                Return ResourceManager.GetString("rTh_Lines", Culture)
            End Get
        End Property
    End Module
End Namespace
