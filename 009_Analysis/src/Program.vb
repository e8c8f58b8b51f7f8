''' <summary>
''' Start of the program: runs the launcher, MainForm.
''' </summary>
Public Module Program

    Public g_stringVersion As String = Application.ProductVersion

    <STAThread()>
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New MainForm)
    End Sub

End Module
