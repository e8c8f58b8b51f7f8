' Holds display data for one opponent: team and boat names, colour and bIsCurrent.
Option Explicit On

Imports System.Drawing
Imports CommonFilesUtil.JalneRel.Angles

Namespace PerformanceObjects
Public Class clOpponent
    Public TeamName As String
    Public BoatName As String
    Public bIsCurrent As Double
    Public Colour As Color
End Class
End Namespace
