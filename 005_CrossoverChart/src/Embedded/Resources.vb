Namespace Global.Embedded

    ''' <summary>
    ''' The program's embedded images (the splash logo, the RenraNex icon of the Excel export and the
    ''' mast-height formula), read from Embedded/Resources.resx. The art is not in the repository:
    ''' the .resx holds blank placeholders.
    ''' </summary>
    Friend Class Resources

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Embedded.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared ReadOnly Property Logo_428by368() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Logo_428by368"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property RenraNexIcon_118_124() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RenraNexIcon_118_124"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property MastHeightFormula() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MastHeightFormula"), System.Drawing.Bitmap)
            End Get
        End Property

    End Class

End Namespace
