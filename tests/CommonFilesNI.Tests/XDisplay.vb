Imports System.Runtime.InteropServices

''' <summary>
''' Xvfb started without -noreset restarts itself when its last client leaves, and refuses
''' connections for a moment: the first form of this assembly waits until the display answers, and
''' the connection kept open here stops further restarts while the tests run.
''' </summary>
Friend Module XDisplay
    <DllImport("libX11.so.6")>
    Private Function XOpenDisplay(name As IntPtr) As IntPtr
    End Function

    Private held As IntPtr = IntPtr.Zero

    Friend Sub Ready()
        Dim tries As Integer = 0
        While held = IntPtr.Zero AndAlso tries < 100
            held = XOpenDisplay(IntPtr.Zero)
            If held = IntPtr.Zero Then Threading.Thread.Sleep(100)
            tries += 1
        End While
    End Sub
End Module
