<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAutoFileBackup
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Public flag with no initializer, so it reads False until a caller sets it.
    ''' </summary>
    Public Locked As Boolean

#Region " Variables "
    ''' <summary>
    ''' Handlers attach with AddHandler or Handles and must match the BringMainToFrontEventHandler
    ''' delegate signature.
    ''' </summary>
    Public Event BringMainToFront As BringMainToFrontEventHandler
    ''' <summary>
    ''' Holds Nothing until assigned.
    ''' </summary>
    Private _settingsFilePath As String

    ' Constant Declarations
    Private Const _lastSlotIndex As Integer = 9

#End Region

End Class
