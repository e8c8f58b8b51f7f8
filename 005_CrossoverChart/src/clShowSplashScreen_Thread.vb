Imports System.Threading

''' <summary>
''' Shows the start-up splash (product name, version, copyright and logo) on a thread of its own,
''' so the main form's lengthy Load can run meanwhile. StopThread closes it; calling it again, or
''' before StartThread, does nothing.
''' </summary>
Public Class clShowSplashScreen_Thread

    Private _title As String
    Private _version As String
    Private _copyright As String
    Private _logo As Image
    Private _thread As Thread
    Private _splash As Form

    Public Sub New(ByVal title As String, ByVal version As String, ByVal copyright As String, ByVal logo As Image)
        _title = title
        _version = version
        _copyright = copyright
        _logo = logo
    End Sub

    Public Sub StartThread()
        _thread = New Thread(AddressOf Run)
        _thread.IsBackground = True
        _thread.SetApartmentState(ApartmentState.STA)
        _thread.Start()
    End Sub

    Public Sub StopThread()
        Dim splash As Form = _splash
        If splash IsNot Nothing AndAlso Not splash.IsDisposed Then
            Try
                splash.Invoke(New MethodInvoker(AddressOf splash.Close))
            Catch ex As Exception
            End Try
        End If
        _splash = Nothing
    End Sub

    Private Sub Run()
        Dim splash As New Form With {.FormBorderStyle = FormBorderStyle.None, .StartPosition = FormStartPosition.CenterScreen,
                                     .ShowInTaskbar = False, .TopMost = True, .BackColor = Color.White, .Size = New Size(428, 440)}
        Dim picture As New PictureBox With {.Image = _logo, .Dock = DockStyle.Top, .Height = 368, .SizeMode = PictureBoxSizeMode.Zoom}
        Dim text As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter,
                                    .Text = _title & vbCrLf & _version & vbCrLf & _copyright}
        splash.Controls.Add(text)
        splash.Controls.Add(picture)
        _splash = splash
        Application.Run(splash)
    End Sub

End Class
