' Pairs a CommonFilesUtil notable-event record with an integer RefPtIdx.
Option Explicit On
Imports CommonFilesUtil.JalneRel.Angles
Imports CommonFilesUtil.JalneRel.LatLong
Imports CommonFilesPerf.PerformanceObjects

Namespace PerformanceObjects
Public Class clDBNotableEventInfo
    Public Nte As CommonFilesUtil.clDBNotableEventInfo

    Public RefPtIdx As Integer
End Class

End Namespace
