''' <summary>
''' The window's constants: log indentation, the recent-files separator, the chart's work folder
''' and settings path, and the texts of the title bar and the polar label.
''' </summary>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Const sTab As String = vbTab
    Private Const cRecentStringSeparator As String = "|"
    Private Shared ReadOnly sCrossoverDirName As String = "Crossover" & IO.Path.DirectorySeparatorChar
    Private Const sXMLFormControlsList As String = "global/formcontrols"
    Private Const sAppFriendlyName As String = "Crossover Chart"
    Private Const sDefaultPolarDir As String = ""
    Private Const sPolarName As String = "Polar: "
    Private Const sTrailingName As String = " - "
    Private Const sRunningChromeErrorMsge As String = "The web page could not be opened: "
    ''' <summary>This build is no demo: the chart is initialised with bDEMO False.</summary>
    Private Const boolIsDemo As Boolean = False

End Class
