Imports System.Reflection
Imports CommonFilesUtil

''' <summary>
''' The program's window as Sub Main starts it, taken up behind the licence check: the form is
''' built, and what its Load does once the check has passed (work folder, error log,
''' SetUpMainForm) is done here, the check itself left out.
''' </summary>
Public NotInheritable Class MainWindow
    Implements IDisposable

    Public ReadOnly Form As New CrossoverChart.frmMain
    Public ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "xo" & Guid.NewGuid.ToString("N"))

    ''' <summary>
    ''' Startup registers the chart file type under HKEY_CLASSES_ROOT, which Mono keeps in a folder
    ''' of the whole machine: the tests keep it in the user's own registry folder instead.
    ''' </summary>
    Shared Sub New()
        If Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH") Is Nothing Then
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".mono", "registry"))
        End If
    End Sub

    Public Sub New()
        IO.Directory.CreateDirectory(Folder)
        RemoveHandler Form.Load, DirectCast([Delegate].CreateDelegate(GetType(EventHandler), Form, Method("HandleFormLoad")), EventHandler)
        SetField("_projectFilePath", Folder)
        Dim eh As clErrorHandling = GetField("_errorHandler")
        eh.Initialize("CrossoverChart.Tests", ErrorLogFilePath:=IO.Path.Combine(Folder, "log.txt"))
        Invoke("SetUpMainForm")
    End Sub

    Public Function InFolder(ByVal name As String) As String
        Return IO.Path.Combine(Folder, name)
    End Function

    Public ReadOnly Property Chart As CrossoverChartUC.ucCrossoverChart
        Get
            Return GetField("_ChartControl")
        End Get
    End Property

    Public Function Invoke(ByVal name As String, ParamArray args() As Object) As Object
        Return Method(name).Invoke(Form, args)
    End Function

    ''' <summary>Clicks a menu item of the window's menus, found by its field name.</summary>
    Public Sub Click(ByVal menuName As String)
        DirectCast(GetField("_" & menuName), MenuItem).PerformClick()
    End Sub

    Public Function GetField(ByVal name As String) As Object
        Return GetType(CrossoverChart.frmMain).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Form)
    End Function

    Public Sub SetField(ByVal name As String, ByVal value As Object)
        GetType(CrossoverChart.frmMain).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Form, value)
    End Sub

    ''' <summary>
    ''' Tools > New > Element, then a left click on the true-wind graph at each point (pixels of
    ''' the graph) and Done, as the user draws an element.
    ''' </summary>
    Public Sub DrawElement(ParamArray points() As Point)
        Form.mnuAddNewElement.PerformClick()
        Dim graph As Control = ChartField("_grTrueWind")
        Dim onMouseDown As MethodInfo = GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic)
        For Each p As Point In points
            onMouseDown.Invoke(graph, {New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)})
        Next
        DirectCast(ChartField("_btnNewShape_Done"), Button).PerformClick()
    End Sub

    ''' <summary>A field of the chart control, read as the window reads its parts.</summary>
    Public Function ChartField(ByVal name As String) As Object
        Return GetType(CrossoverChartUC.ucCrossoverChart).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Chart)
    End Function

    ''' <summary>
    ''' Answers the file dialog the next time it is shown, as the user does: the path typed in the
    ''' file name box, then the Open (Save) button.
    ''' </summary>
    Public Shared Sub AnswerFileDialog(ByVal dialog As FileDialog, ByVal path As String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim f As Form = DirectCast(DialogPart(dialog, "form"), Form)
                               If f Is Nothing OrElse Not f.Visible Then Return
                               t.Stop()
                               DirectCast(DialogPart(dialog, "fileNameComboBox"), ComboBox).Text = path
                               DirectCast(DialogPart(dialog, "openSaveButton"), Button).PerformClick()
                           End Sub
        t.Start()
    End Sub

    ''' <summary>Presses the button of that text on each of the next dialogs shown (a message box, a file dialog), in turn.</summary>
    Public Shared Sub PressOnDialogs(ParamArray buttons() As String)
        Dim answers As New Queue(Of String)(buttons), seen As New List(Of Form)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Visible AndAlso Not seen.Contains(x)).ToArray
                                   seen.Add(f)
                                   Dim text As String = answers.Dequeue()
                                   If answers.Count = 0 Then t.Stop()
                                   Dim AllControls As Func(Of Control, IEnumerable(Of Control)) = Function(c) c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
                                   AllControls(f).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
                               Next
                           End Sub
        t.Start()
    End Sub

    Private Shared Function DialogPart(ByVal dialog As FileDialog, ByVal name As String) As Object
        Return GetType(FileDialog).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(dialog)
    End Function

    Private Shared Function Method(ByVal name As String) As MethodInfo
        Return GetType(CrossoverChart.frmMain).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
        Try
            IO.Directory.Delete(Folder, True)
        Catch ex As IO.IOException
        End Try
    End Sub

End Class
