''' <summary>
''' The variable dialogs as frmConfigFileManager opens them (edit of a calculated variable, the
''' V-Spars filter), and a discretized variable as its dialog hands it on and the data points
''' read it back.
''' </summary>
Public Class PerfVarDialogsTests
    Private Shared Function InCulture(Of T)(name As String, f As Func(Of T)) As T
        Dim saved = System.Threading.Thread.CurrentThread.CurrentCulture
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(name)
        Try
            Return f()
        Finally
            System.Threading.Thread.CurrentThread.CurrentCulture = saved
        End Try
    End Function

    Private Shared Function SourceVars() As Dictionary(Of String, PerformanceObjects.clPerfVariable)
        Dim dc As New Dictionary(Of String, PerformanceObjects.clPerfVariable)
        For Each n In {"Awa", "Speed"}
            dc.Add(n, New PerformanceObjects.clPerfVariable With {.Name = n, .Units = "kn", .Decimals = 0, .VariableType = PerformanceObjects.PerfVarTypeEnum.Scalar})
        Next
        Return dc
    End Function

    Private Shared Function Edited(v As PerformanceObjects.clPerfVariable) As PerformanceObjects.clPerfVariable
        Using d As New dlgAddCalculatedVariable
            d.Initialize(SourceVars(), v.CalculationType, True)
            d.PerfVariable = v
            Return d.PerfVariable
        End Using
    End Function

    ''' <summary>
    ''' A formula variable of an angle type, opened for edit, comes back with its type.
    ''' </summary>
    <Fact>
    Public Sub EditedAngleFormulaKeepsItsType()
        Dim back = Edited(New PerformanceObjects.clPerfVariable With {.Name = "Twa2", .CalculationType = PerformanceObjects.CalculatedPerfVarType.Formula,
            .CalculationFormula = "_Awa", .Decimals = 0, .VariableType = PerformanceObjects.PerfVarTypeEnum.Angle180})
        Assert.Equal(PerformanceObjects.PerfVarTypeEnum.Angle180, back.VariableType)
    End Sub

    ''' <summary>
    ''' A derivative with its own name, opened for edit, keeps that name.
    ''' </summary>
    <Fact>
    Public Sub EditedDerivativeKeepsItsName()
        Dim back = Edited(New PerformanceObjects.clPerfVariable With {.Name = "Accel", .CalculationType = PerformanceObjects.CalculatedPerfVarType.Derivative,
            .CalculationFormula = "DERIV(Speed)", .Decimals = 0, .VariableType = PerformanceObjects.PerfVarTypeEnum.Scalar})
        Assert.Equal("Accel", back.Name)
        Assert.Equal("DERIV(Speed)", back.CalculationFormula)
    End Sub

    ''' <summary>
    ''' Fractional steps written where the decimal separator is a comma are read back the same.
    ''' </summary>
    <Fact>
    Public Sub DiscretizeStepsWithFractionsReadBackUnderCommaCulture()
        Dim steps = InCulture("de-DE", Function()
                                           Dim pv = New clPerfVarDiscretize("TWS (Discrete)", "TWS", New List(Of Double) From {0, 2.5, 5}, False, "").ToPerfVar()
                                           Dim back As New clPerfVarDiscretize
                                           Dim err As String = ""
                                           Assert.True(back.FromPerfVar(pv, err), err)
                                           Return back.Steps
                                       End Function)
        Assert.Equal({0.0, 2.5, 5.0}, steps)
    End Sub

    ''' <summary>
    ''' A fractional V-Spars limit shown in the filter dialog comes back unchanged.
    ''' </summary>
    <Fact>
    Public Sub VSparsFilterKeepsFractionalLimit()
        Dim main As New PerformanceObjects.clVSparsStripe
        main(0) = 0.5
        main.MaxValueFilter(0) = 1.5
        Dim back = InCulture("en-US", Function()
                                          Using d As New dlgVSparsDataFilter(main, Nothing, Nothing)
                                              Return d(PerformanceObjects.VSparsSailType.Main)
                                          End Using
                                      End Function)
        Assert.Equal(0.5, back(0))
        Assert.Equal(1.5, back.MaxValueFilter(0))
    End Sub
End Class
