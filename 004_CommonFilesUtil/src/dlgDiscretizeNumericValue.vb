' A Windows Forms dialog that builds an ascending list of numeric breakpoints from a first range
' and up to three chained ranges, each with its own step. The constructor sets precision and
' optional angle presets on every NumericUpDown. Each value or checkbox change runs isInputValid,
' which marks bad fields and previews Values in txtRes. OK closes with DialogResult.OK only when
' validation passes, after which a caller reads Values.
Imports CommonFilesUtil.JalneRel
Public Class dlgDiscretizeNumericValue
  ''' <summary>
  ''' Each call rebuilds the list from the controls: start at numFrom and add numStep while the
  ''' rounded next value stays within numTo. With From 0, To 1, Step 0.3 and one decimal this gives
  ''' 0, 0.3, 0.6, 0.9, because 1.2 exceeds 1.
  ''' </summary>
  Public ReadOnly Property Values() As Double()
    Get

      Dim i As Integer
      Dim res(0) As Double
      res(0) = numFrom.Value

      i = 0
      ' Rounding the candidate to _decimals before comparing lets a floating-point sum such as 0.1
      ' + 0.2 still count as reaching an endpoint it equals.
      While (JalneRel.Misc.MathRound(res(i) + numStep.Value, _decimals) <= numTo.Value)

        i = i + 1
        ReDim Preserve res(i)
        res(i) = res(i - 1) + numStep.Value
      End While

      ' The endpoint numTo is appended only when a second range follows. In the example above, 1
      ' is added and stepping continues from it with numStep2; without chkAndTo2 the list ends at
      ' 0.9.
      If chkAndTo2.Checked Then
        If JalneRel.Misc.MathRound(res(i), _decimals) < numTo.Value Then
          i = i + 1
          ReDim Preserve res(i)
          res(i) = numTo.Value
        End If

        While (JalneRel.Misc.MathRound(res(i) + numStep2.Value, _decimals) <= numTo2.Value)

          i = i + 1
          ReDim Preserve res(i)
          res(i) = res(i - 1) + numStep2.Value

        End While

      End If

      ' The event handlers clear chkAndTo3 whenever chkAndTo2 is cleared, so this range always
      ' continues from numTo2.
      If chkAndTo3.Checked Then
        If JalneRel.Misc.MathRound(res(i), _decimals) < numTo2.Value Then
          i = i + 1
          ReDim Preserve res(i)
          res(i) = numTo2.Value
        End If

        While (JalneRel.Misc.MathRound(res(i) + numStep3.Value, _decimals) <= numTo3.Value)

          i = i + 1
          ReDim Preserve res(i)
          res(i) = res(i - 1) + numStep3.Value

        End While

      End If

      If chkAndTo4.Checked Then
        If JalneRel.Misc.MathRound(res(i), _decimals) < numTo3.Value Then
          i = i + 1
          ReDim Preserve res(i)
          res(i) = numTo3.Value
        End If

        While (JalneRel.Misc.MathRound(res(i) + numStep4.Value, _decimals) <= numTo4.Value)

          i = i + 1
          ReDim Preserve res(i)
          res(i) = res(i - 1) + numStep4.Value

        End While


      End If

      ' Running sums stay unrounded until here, so each step adds to the exact previous value;
      ' only the returned numbers are rounded.
      For j As Integer = 0 To UBound(res)
        res(j) = JalneRel.Misc.MathRound(res(j), _decimals)
      Next
      Return res
    End Get
  End Property
  ''' <summary>
  ''' Defaults to one decimal and is replaced by the constructor's argument.
  ''' </summary>
  Private _decimals As Integer = 1
  Public Sub New(decimals_ As Integer, bIsAngle180_ As Boolean, bIsAngle360_ As Boolean, AbsValue_ As Boolean)

    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    _decimals = decimals_
    ' Only direct children of the form are visited. Each NumericUpDown gets the requested decimals
    ' and an increment of one unit in the last place, e.g. 0.01 for two decimals.
    For Each ctrl As Control In Controls
      If TypeOf ctrl Is NumericUpDown Then
        With CType(ctrl, NumericUpDown)
          .DecimalPlaces = decimals_
          .Increment = 10 ^ (-decimals_)
          If .Name.Contains("Step") Then 'enforce positive step
            ' A step of at least one increment keeps every step positive, so the loops in Values
            ' always advance.
            .Minimum = .Increment
          End If
          ' Presets are picked by name substring, so control names must contain From, To or Step.
          ' Steps keep their positive minimum; only other fields get the angle bounds.
          If bIsAngle360_ Then
            If .Name.Contains("From") Then
              .Value = 0
            ElseIf .Name.Contains("To") Then
              .Value = 360
            ElseIf .Name.Contains("Step") Then
              .Value = 10
            End If
            ' An exception while changing a bound is ignored, leaving the earlier bound in place.
            Try

              If Not .Name.Contains("Step") Then .Minimum = 0

            Catch ex As Exception

            End Try
            Try

              .Maximum = 360

            Catch ex As Exception

            End Try

          ElseIf bIsAngle180_ Then
            If .Name.Contains("From") Then
              ' AbsValue_ chooses a 0 lower end instead of -180; the IIf result is converted to
              ' Decimal.
              .Value = IIf(AbsValue_, 0, -180)
            ElseIf .Name.Contains("To") Then
              .Value = 180
            ElseIf .Name.Contains("Step") Then
              .Value = 10
            End If
            Try

              If Not .Name.Contains("Step") Then .Minimum = IIf(AbsValue_, 0, -180)

            Catch ex As Exception

            End Try
            Try

              .Maximum = 180

            Catch ex As Exception

            End Try
          End If
        End With
      End If
    Next
  End Sub

  ''' <summary>
  ''' Returns an empty string when valid, otherwise "invalid". Every check runs, so several fields
  ''' can be marked at once. A valid input also writes a preview.
  ''' </summary>
  Private Function isInputValid() As String 'return error message if any
    Dim strErr As String = ""
    epErrorProvider.Clear()
    If Not numFrom.Value < numTo.Value Then
      strErr = "invalid"
      epErrorProvider.SetError(numTo, "Must be greater than lower endpoint.")
    End If

    ' The step must fit inside the interval: From 0, To 1, Step 1.5 is rejected.
    If Not (numFrom.Value + numStep.Value <= numTo.Value) Then
      strErr = "invalid"
      epErrorProvider.SetError(numStep, "Must be less than or equal to width of the interval.")
    End If

    If chkAndTo2.Checked Then
      If Not numTo.Value < numTo2.Value Then
        strErr = "invalid"
        epErrorProvider.SetError(numTo2, "Must be greater than upper endpoint of previous step.")
      End If
      If Not (numTo.Value + numStep2.Value <= numTo2.Value) Then
        strErr = "invalid"
        epErrorProvider.SetError(numStep2, "Must be less than or equal to width of the interval.")
      End If
    End If

    If chkAndTo3.Checked Then
      If Not numTo2.Value < numTo3.Value Then
        strErr = "invalid"
        epErrorProvider.SetError(numTo3, "Must be greater than upper endpoint of previous step.")
      End If
      If Not (numTo2.Value + numStep3.Value <= numTo3.Value) Then
        strErr = "invalid"
        epErrorProvider.SetError(numStep3, "Must be less than or equal to width of the interval.")
      End If
    End If

    If chkAndTo4.Checked Then
      If Not numTo3.Value < numTo4.Value Then
        strErr = "invalid"
        epErrorProvider.SetError(numTo4, "Must be greater than upper endpoint of previous step.")
      End If
      If Not (numTo3.Value + numStep4.Value <= numTo4.Value) Then
        strErr = "invalid"
        epErrorProvider.SetError(numStep4, "Must be less than or equal to width of the interval.")
      End If

    End If

    If Not strErr = "" Then
      txtRes.Text = "Invalid input"
      Return strErr
    End If

    txtRes.Text = String.Join("; ", Values)

    Return strErr

  End Function
  ''' <summary>
  ''' The message box shows only the short code; the field-level reasons appear in the error
  ''' provider, and the dialog stays open.
  ''' </summary>
  Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
    Dim strMsg = isInputValid()
    If Not strMsg = "" Then
      Dim res = MsgBox(strMsg, MsgBoxStyle.Critical)
      Return
    End If
    Me.DialogResult = Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub

  ''' <summary>
  ''' Revalidating on every change keeps the preview and error marks current; the return value is
  ''' not needed here.
  ''' </summary>
  Private Sub Num_ValueChanged(sender As Object, e As EventArgs) Handles numTo.ValueChanged, numFrom.ValueChanged, numStep.ValueChanged, numTo2.ValueChanged, numStep2.ValueChanged, numTo3.ValueChanged, numStep3.ValueChanged, numTo4.ValueChanged, numStep4.ValueChanged
    Dim ret = isInputValid()
  End Sub


  Private Sub chkAndTo2_CheckedChanged(sender As Object, e As EventArgs) Handles chkAndTo2.CheckedChanged
    numTo2.Enabled = chkAndTo2.Checked
    numStep2.Enabled = chkAndTo2.Checked
    chkAndTo3.Enabled = chkAndTo2.Checked
    ' Setting chkAndTo3.Checked raises its own handler, so unchecking the second range cascades
    ' down the chain.
    If chkAndTo2.Checked = False Then
      chkAndTo3.Checked = False
      numTo3.Enabled = False
      numStep3.Enabled = False

    End If
    If chkAndTo3.Checked = False Then
      chkAndTo4.Checked = False
      numTo4.Enabled = False
      numStep4.Enabled = False

    End If
    Dim ret = isInputValid()
  End Sub

  Private Sub chkAndTo3_CheckedChanged(sender As Object, e As EventArgs) Handles chkAndTo3.CheckedChanged
    numTo3.Enabled = chkAndTo3.Checked
    numStep3.Enabled = chkAndTo3.Checked
    chkAndTo4.Enabled = chkAndTo3.Checked
    If chkAndTo3.Checked = False Then
      chkAndTo4.Checked = False
      numTo4.Enabled = False
      numStep4.Enabled = False

    End If
    Dim ret = isInputValid()
  End Sub

  ''' <summary>
  ''' The last range has no later checkbox to cascade to.
  ''' </summary>
  Private Sub chkAndTo4_CheckedChanged(sender As Object, e As EventArgs) Handles chkAndTo4.CheckedChanged
    numTo4.Enabled = chkAndTo4.Checked
    numStep4.Enabled = chkAndTo4.Checked
    Dim ret = isInputValid()
  End Sub
End Class
