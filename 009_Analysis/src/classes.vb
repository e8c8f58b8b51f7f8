' ExportJob runs one log clean-up on a background thread while AboutForm stands as a splash.
' Start, called on the UI thread, creates and shows the form with its closing timer off, then
' starts Worker on Run. Run builds the runner from the saved settings and keeps any failure in
' ErrorMessage. Unless the user has already closed the splash, Run then closes it on the form's
' own thread and shows the error there. AngleSeries holds a rotation display mode and a list of
' samples.
#Region "Classes"

Public Class ExportJob
    Public Worker As System.Threading.Thread
    Dim ProcessedFrm As AboutForm
    ''' <summary>
    ''' Set by the FormClosed handler so Run does not invoke on a form the user already closed.
    ''' </summary>
    Dim FrmIsClosed As Boolean = False
    Dim StartingFilename As String
    Dim ImportFilename As String
    Dim ExportFilename As String
    Dim Logo As System.Drawing.Image

    Public Sub New(ByVal startFN As String, ByVal impFN As String, expFN As String, LogoIn As System.Drawing.Image)
        StartingFilename = startFN
        ImportFilename = impFN
        ExportFilename = expFN
        Logo = LogoIn
    End Sub

    ''' <summary>
    ''' Shows the splash (AboutForm) and cleans ImportFilename into ExportFilename on Worker, with
    ''' the Log Cleaner's settings saved in StartingFilename; the splash closes when the job ends.
    ''' </summary>
    Public Sub Start()
        ProcessedFrm = New AboutForm
        ProcessedFrm.Timer1.Enabled = False
        If Logo IsNot Nothing Then ProcessedFrm.PictureBox1.Image = Logo
        AddHandler ProcessedFrm.FormClosed, Sub() FrmIsClosed = True
        ProcessedFrm.Show()
        Worker = New System.Threading.Thread(AddressOf Run)
        ' A background thread does not keep the process alive if the application exits mid-job.
        Worker.IsBackground = True
        Worker.Start()
    End Sub

    Public ErrorMessage As String = ""

    Public Sub Run()
        Try
            CleanerForm.RunnerFromConfig(StartingFilename, ImportFilename, ExportFilename).Run()
        Catch ex As Exception
            ErrorMessage = ex.Message
        End Try
        If ProcessedFrm IsNot Nothing AndAlso Not FrmIsClosed Then
            ProcessedFrm.BeginInvoke(Sub()
                                         ProcessedFrm.Close()
                                         If ErrorMessage <> "" Then MessageBox.Show(ErrorMessage)
                                     End Sub)
        End If
    End Sub


End Class
#End Region

Public Class AngleSeries

    Friend _rotationMode As ValueFormats.DisplayMode
    Friend _samples As List(Of Double) = New List(Of Double)

    Public Sub New(ByVal GridAngleIN As ValueFormats.DisplayMode)
        _rotationMode = GridAngleIN
        _samples = New List(Of Double)
    End Sub

    Public ReadOnly Property Rotation() As ValueFormats.DisplayMode
        Get
            Return _rotationMode
        End Get
    End Property

    Public ReadOnly Property IsHalfOrFullTurn() As Boolean
        Get
            ' True only for Angle180 and Angle360.
            Return (_rotationMode = ValueFormats.DisplayMode.Angle180 Or _rotationMode = ValueFormats.DisplayMode.Angle360)

        End Get

    End Property

    Public ReadOnly Property SampleCount() As Integer
        Get
            Return _samples.Count
        End Get

    End Property
End Class
