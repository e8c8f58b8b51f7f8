' Holds the declarations of a Windows Forms window and the state it shares. The form is split
' across partial class files; the Designer attribute marks this one as Designer-generated. The
' controls cover forwarding stripe data to a configured IP address and port, four sail-type rows,
' ten height inputs and three radio buttons choosing what is sent. An auto-trigger tab holds
' minimum and maximum bounds, sail name boxes, a golden-moments counter and a timer. The shared
' fields are four UDP sockets, a mapping table and two stripe data arrays, plus two native entry
' points that each return a value through a ByRef argument for a numeric ID.
#Region " Option Statements "

Option Strict On
Option Explicit On

#End Region

#Region " Imports "

Imports CommonFilesUtil

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmUDPtoVSpars
    Inherits System.Windows.Forms.Form

#Region " Controls "

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Four numbered rows, each a stripe-data checkbox paired with a sail-type combo box, so a
    ''' suffix links a checkbox to its combo box.
    ''' </summary>
    Friend WithEvents chkIDN_StripeData4 As CheckBox
    Friend WithEvents cboIDN_SailType4 As ComboBox
    Friend WithEvents chkIDN_StripeData3 As CheckBox
    Friend WithEvents cboIDN_SailType3 As ComboBox
    Friend WithEvents chkIDN_StripeData2 As CheckBox
    Friend WithEvents cboIDN_SailType2 As ComboBox
    Friend WithEvents chkIDN_StripeData1 As CheckBox
    Friend WithEvents cboIDN_SailType1 As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents chkForwardStripesDataiDataNet As CheckBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label15 As Label
    Friend WithEvents Label16 As Label
    ''' <summary>
    ''' The address text box and the port NumericUpDown together give the forwarding destination.
    ''' </summary>
    Friend WithEvents txtiDataNetIP As TextBox
    Friend WithEvents numiDataNetPort As NumericUpDown
    Friend WithEvents Label17 As Label
    ''' <summary>
    ''' Ten height inputs, declared from 10 down to 1.
    ''' </summary>
    Friend WithEvents numIDN_Height10 As NumericUpDown
    Friend WithEvents numIDN_Height9 As NumericUpDown
    Friend WithEvents numIDN_Height8 As NumericUpDown
    Friend WithEvents numIDN_Height7 As NumericUpDown
    Friend WithEvents numIDN_Height6 As NumericUpDown
    Friend WithEvents numIDN_Height5 As NumericUpDown
    Friend WithEvents numIDN_Height4 As NumericUpDown
    Friend WithEvents numIDN_Height3 As NumericUpDown
    Friend WithEvents numIDN_Height2 As NumericUpDown
    Friend WithEvents numIDN_Height1 As NumericUpDown
    Friend WithEvents rdbSendNMEA_VSPARS As RadioButton
    Friend WithEvents rdbSendNMEA_TRIGGERS As RadioButton
    Friend WithEvents rdbSendNMEA_Nothing As RadioButton
    Friend WithEvents tabAutoTrigger As TabPage
    Friend WithEvents gpAutoTrigger As GroupBox
    Friend WithEvents chkAutoTriggerEnabled As CheckBox
    Friend WithEvents Label18 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents txtAT_Jib As TextBox
    Friend WithEvents txtAT_Mainsail As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Label22 As Label
    ''' <summary>
    ''' Three bound pairs are declared out of order; each minimum has a matching maximum.
    ''' </summary>
    Friend WithEvents numAT_MinAwa As NumericUpDown
    Friend WithEvents numAT_MaxBsp As NumericUpDown
    Friend WithEvents numAT_MaxHeel As NumericUpDown
    Friend WithEvents numAT_MinBsp As NumericUpDown
    Friend WithEvents numAT_MinHeel As NumericUpDown
    Friend WithEvents numAT_MaxAwa As NumericUpDown
    Friend WithEvents chkAT_GenericSailNames As CheckBox
    ''' <summary>
    ''' Declared WithEvents, so its events can be handled by methods with a Handles clause.
    ''' </summary>
    Friend WithEvents tmrAutoTrigger As Timer
    Friend WithEvents rdbData_Bravo As RadioButton
    Friend WithEvents rdbData_None As RadioButton
    Friend WithEvents chkAT_EnableGoldenMoments As CheckBox
    Friend WithEvents numAT_GoldenMomentsCounter As NumericUpDown
    Friend WithEvents Label23 As Label

#End Region

#Region " Class-level declarations "

    Private _initFile As String

    ''' <summary>
    ''' Four separate sockets, so sending, receiving and the two other channels each keep their own
    ''' endpoint.
    ''' </summary>
    Private _sendSocket As clUPDSocket
    Private _rcvSocket As clUPDSocket
    Private _dfwSocket As clUPDSocket
    Private _expSocket As clUPDSocket

    Private _varMappingTable As DataTable

    Private Const DefaultInterval As Integer = 1000

    ''' <summary>
    ''' Each file name matches the Lib clause of the Declare below it.
    ''' </summary>
    Private Const ShDfW2DllName As String = "ShDfW2.dll"
    Private Const ExpDllName As String = "ExpDLL.dll"

    ''' <summary>
    ''' Two arrays of the same type, which lets one set of stripe data be held beside an earlier
    ''' one.
    ''' </summary>
    Private _primaryStripes() As cStripeData
    Private _previousStripeDataSet() As cStripeData

    'DfW Direct dll call
    Public Declare Sub Usr_Read Lib "ShDfW2.dll" (ByVal j_var As Integer, ByRef val As Single)

    'Export Plugin dll call
    Private Declare Sub GetExpVar Lib "ExpDLL.dll" (ByVal StationOrVariableID As Short,
                                                   ByRef result As Double,
                                                   ByVal typeChar As Short,
                                                   ByRef fault As Short)

#End Region

End Class
