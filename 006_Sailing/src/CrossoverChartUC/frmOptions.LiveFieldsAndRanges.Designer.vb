Imports CrossoverChartUC
Imports RBSP
Imports TenTec.Windows.iGridLib

Namespace CrossoverChartUC
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents numP_AwaMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents rdbL_SourceBravo As System.Windows.Forms.RadioButton
    Friend WithEvents btnResetBravoPort As System.Windows.Forms.Button
    Friend WithEvents numBravoPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtBravoIP As System.Windows.Forms.TextBox
    Friend WithEvents ctxMenuPolar As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuOpenPolar_Adrena As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenPolar_Deckman As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenPolar_Expedition As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenPolar_SailingPerformance As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPolarOrc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPolarFromVPP As ToolStripMenuItem
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label32 As Label
    Friend WithEvents numL_PointSize As NumericUpDown
    Friend WithEvents numL_MaxNumPoints As NumericUpDown
    Friend WithEvents numL_PointFreq As NumericUpDown
    Friend WithEvents Label34 As Label
    Friend WithEvents Label33 As Label
    Friend WithEvents Label35 As Label
    Friend WithEvents lblLiveHistoryLength As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents chkM_NoteCommentsMetaData As CheckBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents chkM_ElementsLinesStraightLine As CheckBox

    Public Event TWSRangeChanged As frmOptions.TWSRangeChangedEventHandler
    Public Event TWARangeChanged As frmOptions.TWARangeChangedEventHandler
    Public Event AWSRangeChanged As frmOptions.AWSRangeChangedEventHandler
    Public Event AWARangeChanged As frmOptions.AWARangeChangedEventHandler
    Public Event PolarTWSRangeChanged As frmOptions.PolarTWSRangeChangedEventHandler
    Public Event ClearBackgroundImage As frmOptions.ClearBackgroundImageEventHandler
    Public Event LoadBackgroundImage As frmOptions.LoadBackgroundImageEventHandler

    Public Property TWSMin_Chart() As Double
        Get
            Return CDbl(numC_TWSMin.Value)
        End Get
        Set(value As Double)
            If value < CDbl(numC_TWSMin.Minimum) Then
                numC_TWSMin.Value = numC_TWSMin.Minimum
            ElseIf value > CDbl(numC_TWSMin.Maximum) Then
                numC_TWSMin.Value = numC_TWSMin.Maximum
            Else
                numC_TWSMin.Value = CDec(CommonFilesUtil.JalneRel.Misc.MathRound(value, 1))
            End If
        End Set
    End Property

    Public Property TWSMax_Chart() As Double
        Get
            Return CDbl(numC_TWSMax.Value)
        End Get
        Set(value As Double)
            If value < CDbl(numC_TWSMax.Minimum) Then
                numC_TWSMax.Value = numC_TWSMax.Minimum
            ElseIf value > CDbl(numC_TWSMax.Maximum) Then
                numC_TWSMax.Value = numC_TWSMax.Maximum
            Else
                numC_TWSMax.Value = CDec(CommonFilesUtil.JalneRel.Misc.MathRound(value, 1))
            End If
        End Set
    End Property

    Public Property TWAMin_Chart() As Double
        Get
            Return CDbl(numC_TWAMin.Value)
        End Get
        Set(value As Double)
            If value < CDbl(numC_TWAMin.Minimum) Then
                numC_TWAMin.Value = numC_TWAMin.Minimum
            ElseIf value > CDbl(numC_TWAMin.Maximum) Then
                numC_TWAMin.Value = numC_TWAMin.Maximum
            Else
                numC_TWAMin.Value = CDec(CommonFilesUtil.JalneRel.Misc.MathRound(value, 0))
            End If
        End Set
    End Property

    Public Property TWAMax_Chart() As Double
        Get
            Return CDbl(numC_TWAMax.Value)
        End Get
        Set(value As Double)
            If value < CDbl(numC_TWAMax.Minimum) Then
                numC_TWAMax.Value = numC_TWAMax.Minimum
            ElseIf value > CDbl(numC_TWAMax.Maximum) Then
                numC_TWAMax.Value = numC_TWAMax.Maximum
            Else
                numC_TWAMax.Value = CDec(CommonFilesUtil.JalneRel.Misc.MathRound(value, 0))
            End If
        End Set
    End Property

    Public Property AWSMin_Chart() As Double
        Get
            Return CDbl(numC_AWSMin.Value)
        End Get
        Set(value As Double)
            If value < CDbl(numC_AWSMin.Minimum) Then
                numC_AWSMin.Value = numC_AWSMin.Minimum
            ElseIf value > CDbl(numC_AWSMin.Maximum) Then
                numC_AWSMin.Value = numC_AWSMin.Maximum
            Else
                numC_AWSMin.Value = CDec(CommonFilesUtil.JalneRel.Misc.MathRound(value, 1))
            End If
        End Set
    End Property

    Public Property AWSMax_Chart() As Double
        Get
            Return CDbl(numC_AWSMax.Value)
        End Get
        Set(value As Double)
            If value < CDbl(numC_AWSMax.Minimum) Then
                numC_AWSMax.Value = numC_AWSMax.Minimum
            ElseIf value > CDbl(numC_AWSMax.Maximum) Then
                numC_AWSMax.Value = numC_AWSMax.Maximum
            Else
                numC_AWSMax.Value = CDec(CommonFilesUtil.JalneRel.Misc.MathRound(value, 1))
            End If
        End Set
    End Property

    Public Property AWAMin_Chart() As Double
        Get
            Return CDbl(numC_AWAMin.Value)
        End Get
        Set(value As Double)
            If value < CDbl(numC_AWAMin.Minimum) Then
                numC_AWAMin.Value = numC_AWAMin.Minimum
            ElseIf value > CDbl(numC_AWAMin.Maximum) Then
                numC_AWAMin.Value = numC_AWAMin.Maximum
            Else
                numC_AWAMin.Value = CDec(CommonFilesUtil.JalneRel.Misc.MathRound(value, 0))
            End If
        End Set
    End Property

    Public Property AWAMax_Chart() As Double
        Get
            Return CDbl(numC_AWAMax.Value)
        End Get
        Set(value As Double)
            If value < CDbl(numC_AWAMax.Minimum) Then
                numC_AWAMax.Value = numC_AWAMax.Minimum
            ElseIf value > CDbl(numC_AWAMax.Maximum) Then
                numC_AWAMax.Value = numC_AWAMax.Maximum
            Else
                numC_AWAMax.Value = CDec(CommonFilesUtil.JalneRel.Misc.MathRound(value, 0))
            End If
        End Set
    End Property

    Public Property TWSRange_Polar() As Double
        Get
            Return CDbl(numC_PolarTWSRange.Value)
        End Get
        Set(value As Double)
            If value < CDbl(numC_PolarTWSRange.Minimum) Then
                numC_PolarTWSRange.Value = numC_PolarTWSRange.Minimum
            ElseIf value > CDbl(numC_PolarTWSRange.Maximum) Then
                numC_PolarTWSRange.Value = numC_PolarTWSRange.Maximum
            Else
                numC_PolarTWSRange.Value = CDec(CommonFilesUtil.JalneRel.Misc.MathRound(value, 1))
            End If
        End Set
    End Property
End Class
End Namespace
