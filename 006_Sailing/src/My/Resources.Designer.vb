Namespace My
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),
 System.Diagnostics.DebuggerNonUserCodeAttribute()>
Friend Class Resources

    Private Shared resourceMan As Global.System.Resources.ResourceManager

    Private Shared resourceCulture As Global.System.Globalization.CultureInfo

    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance",
     "CA1811:AvoidUncalledPrivateCode")>
    Friend Sub New()
        MyBase.New()
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.
                                                           Advanced)>
    Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager =
                        New Global.System.Resources.ResourceManager(ResourceLoader.GetString(73195), GetType(Resources).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.
                                                           Advanced)>
    Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set
            resourceCulture = Value
        End Set
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property _2boats_bw() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73204), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property add_icon_grey() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73225), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property ArrowDown() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73252), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property ArrowLeft() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73271), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property ArrowRight() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73290), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property ArrowUp() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73311), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    ''' </summary>
    Friend Shared ReadOnly Property Calculator() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73326), resourceCulture)
            Return CType(obj, System.Drawing.Icon)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property Calculator1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73347), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property Cloud16() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73370), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property Colours() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73385), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property console16() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73400), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property ControlPoints() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73419), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property Cross1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73446), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    ''' </summary>
    Friend Shared ReadOnly Property CrossoverChart() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(45826), resourceCulture)
            Return CType(obj, System.Drawing.Icon)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized string.
    ''' </summary>
    Friend Shared ReadOnly Property CrossoverImport() As String
        Get
            Return ResourceManager.GetString(ResourceLoader.GetString(73459), resourceCulture)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property cursorDefault() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73490), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property delete16() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73517), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property DemoBackgroundImage() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73534), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property edit16() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73573), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property EndEdit16() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73586), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property folder16() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73605), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property Glasses16() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73622), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property handCursor() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73641), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property help16() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73662), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property infoabout16() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73675), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property legend_icon() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73698), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property letter() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73721), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property Measure() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73734), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property Past() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73749), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property Performance() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73758), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property refresh16() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73781), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property Reset() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(63148), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property saveas16() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73800), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property SmallCross1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73817), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property SolidTriangleUp() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73840), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property TackStbdToPort() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73871), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property target() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73900), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property trash16() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73913), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property TrendLine() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73928), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property zoomin16() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73947), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''   Looks up a localized resource of type System.Drawing.Bitmap.
    ''' </summary>
    Friend Shared ReadOnly Property zoomout16() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject(ResourceLoader.GetString(73964), resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
    ''' <summary>
    '''   The heading of the first (speed) column of the points grid.
    ''' </summary>
    Friend Shared ReadOnly Property PASTEPTS_XCOL() As String
        Get
            Return ResourceManager.GetString("PASTEPTS_XCOL", resourceCulture)
        End Get
    End Property

    ''' <summary>
    '''   The heading of the second (angle) column of the points grid.
    ''' </summary>
    Friend Shared ReadOnly Property PASTEPTS_YCOL() As String
        Get
            Return ResourceManager.GetString("PASTEPTS_YCOL", resourceCulture)
        End Get
    End Property

End Class
End Namespace
