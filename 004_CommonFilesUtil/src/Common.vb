' Holds JSON graph preset shapes and a folder picker. The preset shapes are serialized with
' Newtonsoft.Json, and members marked to ignore nulls are left out of the output when they are
' Nothing. The folder picker is configured through Title, InitialFolder and DefaultFolder before
' ShowDialog is called. ShowDialog chooses between the COM IFileDialog and a SaveFileDialog
' fallback, and Folder should be read only after it returns OK. Option Strict Off is what lets the
' fallback set SaveFileDialog members through a plain Object variable.
Option Strict Off
Option Explicit On
Imports System.Drawing.Printing
Imports System.IO
Imports System.Xml.Serialization
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports TenTec.Windows.iGridLib
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Linq.Expressions
Imports Newtonsoft.Json

''' <summary>
''' Point label settings shared by both preset kinds; every member is nullable, so an unset preset
''' serializes to an empty object.
''' </summary>
Public Class GraphPreset_PointLabels
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property labels_variable As String = Nothing
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property labels1_variable As String = Nothing
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property labels1_abs As Boolean? = Nothing
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property labels2_variable As String = Nothing
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property labels2_abs As Boolean? = Nothing
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property colourlabels As Boolean? = Nothing
End Class

''' <summary>
''' The nullable Boolean members start as True or False rather than Nothing, so they are written to
''' JSON unless a caller sets them to Nothing; colourby defaults to an empty string, which is also
''' written.
''' </summary>
Public Class VMGGraph_Preset
    Public Property presettype As String = "twa_vmg" 'twa_vmg, twa_bsp, or bsp_vmg
    Public Property upwind As Boolean = True
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property label As String = Nothing
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property showDeltaToTargetGraphs As Boolean? = False
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property twa_graph As Boolean? = True
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property bsp_graph As Boolean? = True
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property vmg_graph As Boolean? = False
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property vmgpctg_graph As Boolean? = True
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property polarlinevisible As Boolean? = True 'chart_polar_linevisible
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property pointsize As Single? = Nothing
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property colourby As String = ""
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property colourscheme As WebReport.JsonColourScheme = Nothing
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property graphfontsize As Single? = Nothing
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property linefontsize As Single? = Nothing
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property pointlabels As GraphPreset_PointLabels = Nothing
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property trendlines As GraphPreset_TrendLines = Nothing
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property targetlines As List(Of String) = Nothing
End Class


''' <summary>
''' The presettype value "xy" distinguishes this shape from VMGGraph_Preset, whose presettype names
''' one of the twa_vmg, twa_bsp or bsp_vmg layouts.
''' </summary>
Public Class XYGraph_Preset
    Public Property presettype As String = "xy"
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property label As String = Nothing
    Public Property xvariable As String = ""
    Public Property xstat As String = "mean"
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property xabs As Boolean? = Nothing
    Public Property yvariable As String = ""
    Public Property ystat As String = "mean"
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property yabs As Boolean? = Nothing
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property pointsize As Single? = Nothing
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property colourby As String = ""
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property colourscheme As WebReport.JsonColourScheme = Nothing
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property graphfontsize As Single? = Nothing
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property linefontsize As Single? = Nothing
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property axes As GraphPreset_XYAxes = Nothing
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property pointlabels As GraphPreset_PointLabels = Nothing
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property legendfontsize As Single? = Nothing
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property trendlines As GraphPreset_TrendLines = Nothing
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)> Public Property targetlines As List(Of String) = Nothing
End Class


''' <summary>
''' Folder is set only when a dialog returns OK; on Cancel it keeps whatever value it held before.
''' </summary>
Public Class clCustOpenFolderDialog
    Implements IDisposable

    Private fTitle As String = "Select Folder..."
    Private fInitialFolder As String
    Private fDefaultFolder As String
    Private fFolder As String

    'if function is run in Vista or higher, use com object, fallback to SaveFileDialog in xp
    Private Function RenderOpenFolderDialogWin7Up(ByVal owner As IWin32Window) As DialogResult
        Dim dialog As FileDialogInterop.IFileDialog
        Dim folderItem As FileDialogInterop.IShellItem
        Dim options As UInteger
        Dim result As UInteger
        Dim hr As Integer
        Dim resultItem As FileDialogInterop.IShellItem
        Dim resultFolder As IntPtr
        'Vista+
        dialog = DirectCast(New FileDialogInterop.FileOpenDialog(), FileDialogInterop.IFileDialog)
        ' GetOptions fills options with the dialog's current flags, so the flags added below
        ' extend its defaults rather than replace them.
        result = dialog.GetOptions(options)
        'FOS_PICKFOLDERS = &H20
        'FOS_FORCEFILESYSTEM = &H40
        'FOS_NOVALIDATE = &H100
        'FOS_NOTESTFILECREATE = &H10000
        'FOS_DONTADDTORECENT = &H2000000
        options = options Or &H20UI Or &H40UI Or &H100UI Or &H10000UI Or &H2000000UI
        ' Picking folders and forcing file-system items is what lets the later GetDisplayName call
        ' return a real path instead of a virtual shell item.
        dialog.SetOptions(options)

        If InitialFolder IsNot Nothing Then
            ' This is the interface identifier requested from SHCreateItemFromParsingName, and the
            ' created item is received as IShellItem.
            Dim initialFolderGuid As Object = New Guid("43826d1e-e718-42ee-bc55-a1e261c37bfe")
            ' An HRESULT of zero means the path parsed into a shell item; if the path does not
            ' exist or cannot be parsed, the dialog simply opens wherever it would by default.
            hr = FileDialogInterop.SHCreateItemFromParsingName(InitialFolder, IntPtr.Zero, initialFolderGuid, folderItem)
            If hr = 0L Then dialog.SetFolder(folderItem)
        End If

        If DefaultFolder IsNot Nothing Then
            Dim defaultFolderGuid As Object = New Guid("43826d1e-e718-42ee-bc55-a1e261c37bfe")
            hr = FileDialogInterop.SHCreateItemFromParsingName(DefaultFolder, IntPtr.Zero, defaultFolderGuid, folderItem)
            ' SetFolder above forces the starting folder, while SetDefaultFolder is only used when
            ' the dialog has no folder of its own to start in.
            If hr = 0L Then dialog.SetDefaultFolder(folderItem)
        End If
        Try
            ' A failure to set the title is swallowed so the dialog still shows with its standard
            ' caption.
            result = dialog.SetTitle(fTitle)
        Catch ex As Exception
            'do nothing
        End Try
        ' owner must not be Nothing, because its Handle is read here. Any non-zero result from
        ' Show, including the user pressing Cancel, falls through to DialogResult.Cancel.
        If dialog.Show(owner.Handle) = 0UI Then
            If dialog.GetResult(resultItem) = 0UI Then
                'SIGDN_FILESYSPATH
                If resultItem.GetDisplayName(&H80058000UI, resultFolder) = 0UI Then
                    If resultFolder <> IntPtr.Zero Then
                        Try
                            Me.Folder = PtrToStringAuto(resultFolder)
                            Return DialogResult.OK
                        Finally
                            ' The display name string is allocated by the shell with CoTaskMem, so
                            ' it is freed in Finally, which runs even after the Return above.
                            FreeCoTaskMem(resultFolder)
                        End Try
                    End If
                End If
            End If
        End If
        Return DialogResult.Cancel
    End Function

    Private Function RenderOpenFolderDialogXp(ByVal owner As IWin32Window) As DialogResult
        ' The dialog is held as Object, so the member assignments below are late-bound and rely on
        ' Option Strict Off.
        Dim o As Object = New SaveFileDialog()
        Try
            o.CheckFileExists = False
            o.CheckPathExists = True
            o.ValidateNames = False
            ' A filter pattern made from a GUID string matches no real files, which leaves the
            ' list showing only folders.
            o.Filter = "Folders|" & Guid.Empty.ToString()
            ' A placeholder file name lets the user press Save while only navigating; with
            ' CheckFileExists, ValidateNames and OverwritePrompt off, the nonexistent name is
            ' accepted without prompts.
            o.FileName = "selectfolder"
            If InitialFolder IsNot Nothing Then o.InitialDirectory = InitialFolder
            o.RestoreDirectory = False
            o.Title = "Select Folder..."
            o.OverwritePrompt = False
            If o.ShowDialog(owner) = DialogResult.OK Then
                ' The folder is the directory part of the returned name; for example, navigating
                ' to C:\Data yields C:\Data\selectfolder, and Folder becomes C:\Data.
                Me.Folder = Path.GetDirectoryName(o.FileName)
                Return DialogResult.OK
            End If
            Return DialogResult.Cancel
        Finally
            ' The cast is needed because o is typed as Object; Finally disposes the dialog on both
            ' the OK and Cancel paths.
            If o IsNot Nothing Then DirectCast(o, IDisposable).Dispose()
        End Try
    End Function

    Public Property Title() As String
        Get
            Return Me.fTitle
        End Get
        Set(ByVal value As String)
            Me.fTitle = value
        End Set
    End Property

    Public Property InitialFolder() As String
        Get
            Return Me.fInitialFolder
        End Get
        Set(ByVal value As String)
            Me.fInitialFolder = value
        End Set
    End Property

    Public Property DefaultFolder() As String
        Get
            Return Me.fDefaultFolder
        End Get
        Set(ByVal value As String)
            Me.fDefaultFolder = value
        End Set
    End Property

    Public Property Folder() As String
        Get
            Return Me.fFolder
        End Get
        Private Set(ByVal value As String)
            Me.fFolder = value
        End Set
    End Property

    ''' <summary>
    ''' Callers should check for DialogResult.OK before reading Folder, since Cancel leaves Folder
    ''' unchanged.
    ''' </summary>
    Public Function ShowDialog(ByVal owner As IWin32Window) As DialogResult
        ' Major version 6 and above covers Vista and later. Anything older, and any system other
        ' than Windows (whose version numbers mean something else), uses the SaveFileDialog fallback.
        If Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Environment.OSVersion.Version.Major >= 6 Then
            Return RenderOpenFolderDialogWin7Up(owner)
        Else
            Return RenderOpenFolderDialogXp(owner)
        End If
    End Function

    ''' <summary>
    ''' The class holds only strings, and each dialog method releases its own dialog or memory
    ''' before returning, so there is nothing left to release here.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
