''' <summary>
''' Modal dialog in which the user chooses to plot phase averages or all data points and whether to
''' ignore staysails; both choices are read and written straight through its radio buttons and check
''' box, and OK or Cancel becomes the dialog result.
''' </summary>
Public Class dlgSelectGraphData

  Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
    ' Set DialogResult, and close the dialog.
    Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Call Me.Close()
  End Sub

  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    ' Set DialogResult, and close the dialog.
    DialogResult = System.Windows.Forms.DialogResult.Cancel
    Call Me.Close()
  End Sub

  Public Enum DataToPlotType
    PhaseAverages = 0
    AllDataPoints = 1
  End Enum

  ''' <summary>
  ''' Nothing is stored. The getter reports PhaseAverages unless the all-points button is checked,
  ''' and the setter checks the phase-average button for any value other than AllDataPoints.
  ''' </summary>
  Public Property DataToPlot As DataToPlotType
    Get
      If rdbAllPoints.Checked Then
        Return (DataToPlotType.AllDataPoints)
      Else
        Return (DataToPlotType.PhaseAverages)
      End If
    End Get
    Set(value As DataToPlotType)
      If value = DataToPlotType.AllDataPoints Then
        rdbAllPoints.Checked = True
      Else
        rdbPhaseAvg.Checked = True
      End If
    End Set
  End Property

  Public Property IgnoreStaysails As Boolean
    Get
      Return (chkIgnoreStaysails.Checked)
    End Get
    Set(value As Boolean)
      chkIgnoreStaysails.Checked = value
    End Set
  End Property

End Class
