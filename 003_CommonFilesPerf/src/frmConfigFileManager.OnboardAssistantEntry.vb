Imports CommonFilesUtil

' Members of frmConfigFileManager that its callers (010's start-up form) and its pieces use and that
' no piece holds.
Partial Public Class frmConfigFileManager

    ''' <summary>
    ''' Directory the form writes its working files to (the calculated variables of a test on a log).
    ''' </summary>
    Private m_sMainOutputDir As String = ""

    ''' <summary>
    ''' Full path of the configuration file shown in the form (the last one loaded or saved).
    ''' </summary>
    Public ReadOnly Property ConfigFileName As String
        Get
            If txtConfigFileName.Text = "" Then Return ""
            Return IO.Path.Combine(txtConfigFileDir.Text, txtConfigFileName.Text)
        End Get
    End Property

    ''' <summary>
    ''' Opens the form for the onboard assistant: configFile is a full path when configDir is empty,
    ''' else a file name in configDir. An existing file is loaded.
    ''' </summary>
    Public Sub Initialize_OnboardAssistant(ByVal configFile As String, ByVal configDir As String, ByVal bVerboseOn As Boolean,
                                           ByVal outputDir As String, ByVal eh As clErrorHandling)
        myErrorHandler = eh
        m_sMainOutputDir = outputDir
        Dim sPath As String = If(configDir = "", configFile, IO.Path.Combine(configDir, configFile))
        txtConfigFileDir.Text = IO.Path.GetDirectoryName(sPath)
        txtConfigFileName.Text = IO.Path.GetFileName(sPath)
        ResetConfigFileDataStructure_Default_Values()
        ' An existing file is loaded, and Save writes back to it without asking.
        m_bConfigFileHasBeenSaved = IO.File.Exists(sPath)
        If m_bConfigFileHasBeenSaved Then LoadConfigFile(sPath, False, bVerboseOn)
        PopulateSailInventory(sPath)
    End Sub

End Class
