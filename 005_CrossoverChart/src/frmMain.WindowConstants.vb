''' <summary>
''' The window's constants: log indentation, the recent-files separator, the settings path, and
''' the texts of the title bar and the polar label.
''' </summary>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Const sTab As String = vbTab
    Private Const cRecentStringSeparator As String = "|"
    ''' <summary>Joins the work folder and the settings file (global.xod), which sits in the work folder.</summary>
    Private Shared ReadOnly sCrossoverDirName As String = IO.Path.DirectorySeparatorChar
    Private Const sXMLFormControlsList As String = "global/formcontrols"
    Private Const sAppFriendlyName As String = "Crossover Chart"
    Private Const sDefaultPolarDir As String = ""
    Private Const sPolarName As String = "Polar: "
    Private Const sTrailingName As String = " - "
    Private Const sRunningChromeErrorMsge As String = "The web page could not be opened: "
    ''' <summary>This build is no demo: the chart is initialised with bDEMO False.</summary>
    Private Const boolIsDemo As Boolean = False

End Class
