' Stores which named components a boat configuration uses (hull, rudders, keel, mast and so on),
' plus its mast rake and who created it.
Namespace PerformanceObjects

    Public Class clBoatConfigTeam

        Public idBoatConfig As Long
        Public ConfigName As String
        Public BoatName As String
        Public Comments As String
        Public DateCreated As Date
        Public CreatedBy As String
        Public Hull As String
        Public PortRudder As String
        Public StbdRudder As String
        Public Keel As String
        Public Bulb As String
        Public Mast As String
        Public MastRake As Double
        Public Boom As String
        Public DaggerBoard As String
        Public Speedo As String
        Public Wand As String

        ''' <summary>
        ''' All text fields start as ""; MastRake stays 0 and DateCreated stays at the default Date.
        ''' </summary>
        Public Sub New()
            idBoatConfig = 0
            ConfigName = ""
            BoatName = ""
            Comments = ""
            CreatedBy = ""
            Hull = ""
            PortRudder = ""
            StbdRudder = ""
            Keel = ""
            Bulb = ""
            Mast = ""
            Boom = ""
            DaggerBoard = ""
            Speedo = ""
            Wand = ""
        End Sub

    End Class
End Namespace
