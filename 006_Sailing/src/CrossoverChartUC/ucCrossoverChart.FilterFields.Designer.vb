Namespace CrossoverChartUC
Partial Class ucCrossoverChart
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents gpDTP_Filter As System.Windows.Forms.GroupBox
    Friend WithEvents txtCopyToClipBoardOptions As System.Windows.Forms.TextBox
End Class
End Namespace
