' Each backup timer tick visits every slot up to _lastSlotIndex that has valid controls. When a
' slot's scheduled time has passed and FileIsNew agrees, it backs up the file and logs any
' failure. It then reschedules the slot and writes the remaining seconds into that slot's label.
' _initializing and _isUpdating keep the work from running during setup or overlapping a tick
' still in progress.
Option Explicit On
Option Strict On
Imports System
Imports System.IO
Imports System.Windows
Imports System.Windows.Forms

Partial Public Class frmAutoFileBackup
    Inherits System.Windows.Forms.Form

    Public Delegate Sub BringMainToFrontEventHandler()

#Region "Non-Display Form Variables"

#Disable Warning IDE1006 ' Naming Styles
    ' Forms Properties

#Enable Warning IDE1006 ' Naming Styles

#End Region
#Region "Backup timer"

    ' Used to prevent reentrance of the Tick event

    Private Sub UpdateCountdowns(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrBackup.Tick
        Dim RetMessage As String
        Dim retb As Boolean

        If _initializing Then
            Return
        End If

        ' Prevent reentrance
        If _isUpdating Then
            Return
        End If
        _isUpdating = True

        RetMessage = ""
        Dim iIndex As Integer

        Dim dtNow As Date
        ' One timestamp serves the whole pass, so every due check and countdown is measured from
        ' the same moment.
        dtNow = Now

        ' Exceptions are swallowed here, so execution always reaches the reset of _isUpdating
        ' below.
        Try
            'Loop through each backup slot and do any backup that is due
            For iIndex = 0 To _lastSlotIndex
                If ValidControlSet(iIndex) Then
                    ' A non-negative tick difference means the scheduled time has arrived or
                    ' passed.
                    If (dtNow.Ticks - _nextBackupTimes(iIndex).Ticks) >= 0 Then
                        RetMessage = ""
                        If FileIsNew(iIndex) Then ' Only process if we actually have at least one file to backup
                            retb = BackupFile(iIndex, RetMessage)
                            If Not retb Then
                                AppCore.AppState.Logger.Message($"There was a problem performing a backup to {FileNameLabel(iIndex).Text}.  " &
                                     $" The error message was:  {RetMessage}",
                                     CommonFilesUtil.clErrorHandling.MessageTypeEnum.msgERR)
                            End If
                        End If
                        ' The slot is rescheduled even when no backup ran, so an unchanged file is
                        ' checked again one interval later; an interval of 300 resets the
                        ' countdown to 300 seconds.
                        _nextBackupTimes(iIndex) = dtNow.AddSeconds(_intervalSeconds(iIndex))
                    End If

                    Try
                        FileNameLabel(iIndex).Text = CommonFilesUtil.modUtilities.SecondsToHourMinuteSeconds(CInt(DateDiff(Microsoft.VisualBasic.DateInterval.Second, dtNow, _nextBackupTimes(iIndex))))
                    Catch ex As Exception
                        ' If the countdown cannot be formatted, for example when CInt overflows on
                        ' the Long from DateDiff, the label shows dashes.
                        FileNameLabel(iIndex).Text = "---"
                    End Try
                End If
            Next
        Catch ex As Exception

        End Try

        ' Allow reentrance again
        _isUpdating = False

    End Sub

#End Region

End Class
