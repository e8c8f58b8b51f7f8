Imports System.Runtime.InteropServices

''' <summary>
''' The Windows shell's folder dialog (COM) that clCustOpenFolderDialog opens on Vista and later.
''' Declarations only, in the order of the shell's interfaces; they work only where the shell is.
''' </summary>
Friend Module FileDialogInterop
    ''' <summary>
    ''' Creating this class with New starts the shell's COM open dialog object named by the Guid;
    ''' callers cast the instance to IFileDialog to drive it.
    ''' </summary>
    <ComImport, Guid("DC1C5A9C-E88A-4dde-A5A1-60F82A20AEF7")>
    Friend Class FileOpenDialog
    End Class

    ''' <summary>
    ''' InterfaceIsIUnknown means calls go through vtable slots in declaration order, so these
    ''' members must stay in this order and none may be inserted before ones that are used.
    ''' </summary>
    <ComImport, Guid("42f85136-db7e-439c-85f1-e4075d135fc8"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Friend Interface IFileDialog
        ''' <summary>
        ''' PreserveSig hands back the raw HRESULT as a number instead of throwing, so zero means
        ''' success and callers must test it; a cancelled Show returns nonzero.
        ''' </summary>
        <PreserveSig> Function Show(ByVal hwndOwner As IntPtr) As UInteger
        <PreserveSig> Function SetFileTypes(ByVal cFileTypes As UInteger, ByVal rgFilterSpec As IntPtr) As UInteger
        <PreserveSig> Function SetFileTypeIndex(ByVal iFileType As UInteger) As UInteger
        <PreserveSig> Function GetFileTypeIndex(ByRef piFileType As UInteger) As UInteger
        <PreserveSig> Function Advise(ByVal pfde As IntPtr, ByRef pdwCookie As UInteger) As UInteger
        <PreserveSig> Function Unadvise(ByVal dwCookie As UInteger) As UInteger
        <PreserveSig> Function SetOptions(ByVal fos As UInteger) As UInteger
        <PreserveSig> Function GetOptions(ByRef fos As UInteger) As UInteger
        <PreserveSig> Function SetDefaultFolder(ByVal psi As IShellItem) As UInteger
        <PreserveSig> Function SetFolder(ByVal psi As IShellItem) As UInteger
        <PreserveSig> Function GetFolder(ByRef ppsi As IShellItem) As UInteger
        <PreserveSig> Function GetCurrentSelection(ByRef ppsi As IShellItem) As UInteger
        <PreserveSig> Function SetFileName(<MarshalAs(UnmanagedType.LPWStr)> ByVal pszName As String) As UInteger
        <PreserveSig> Function GetFileName(ByRef pszName As IntPtr) As UInteger
        <PreserveSig> Function SetTitle(<MarshalAs(UnmanagedType.LPWStr)> ByVal pszTitle As String) As UInteger
        <PreserveSig> Function SetOkButtonLabel(<MarshalAs(UnmanagedType.LPWStr)> ByVal pszText As String) As UInteger
        <PreserveSig> Function SetFileNameLabel(<MarshalAs(UnmanagedType.LPWStr)> ByVal pszLabel As String) As UInteger
        ''' <summary>
        ''' Gives the chosen item only after Show has returned success.
        ''' </summary>
        <PreserveSig> Function GetResult(ByRef ppsi As IShellItem) As UInteger
    End Interface

    <ComImport, Guid("43826D1E-E718-42EE-BC55-A1E261C37BFE"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Friend Interface IShellItem
        <PreserveSig> Function BindToHandler(ByVal pbc As IntPtr, ByRef bhid As Guid, ByRef riid As Guid, ByRef ppv As IntPtr) As UInteger
        <PreserveSig> Function GetParent(ByRef ppsi As IShellItem) As UInteger
        ''' <summary>
        ''' The returned pointer is a shell-allocated string that the caller reads with
        ''' Marshal.PtrToStringUni and must free with Marshal.FreeCoTaskMem.
        ''' </summary>
        <PreserveSig> Function GetDisplayName(ByVal sigdnName As UInteger, ByRef ppszName As IntPtr) As UInteger
    End Interface

    ''' <summary>
    ''' Unlike the interface methods, this returns its HRESULT as a signed Integer; riid is passed
    ''' as a pointer to the Guid of the wanted interface, and ppv receives the item for the parsed
    ''' path.
    ''' </summary>
    <DllImport("shell32.dll", CharSet:=CharSet.Unicode, PreserveSig:=True)>
    Friend Function SHCreateItemFromParsingName(ByVal pszPath As String, ByVal pbc As IntPtr, <MarshalAs(UnmanagedType.LPStruct)> ByVal riid As Guid, ByRef ppv As IShellItem) As Integer
    End Function
End Module
