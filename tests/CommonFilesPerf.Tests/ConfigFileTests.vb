Imports System.IO
Imports CommonFilesPerf.PerformanceObjects

''' <summary>
''' The performance configuration file: log-file layout and variables (clPerfVarSettings), test
''' subjects and technical-problem types (clConfigFile).
''' </summary>
Public Class ConfigFileTests
    Private Shared Function TempFile(name As String) As String
        Dim p = Path.Combine(Path.GetTempPath(), "CommonFilesPerfTests_" & name)
        If File.Exists(p) Then File.Delete(p)
        Return p
    End Function

    ''' <summary>
    ''' The separator, the separate date and time columns, the latitude and longitude columns with
    ''' their format and the logged variables are saved and read back.
    ''' </summary>
    <Fact>
    Public Sub LogLayoutAndVariablesRoundTrip()
        Dim s As New clPerfVarSettings
        s.FieldSeparator = ";"
        s.bDateTimeInSameField = False
        s.bAmericanDate = True
        s.pvDate.LabelInLog = "Log Date"
        s.pvTime.LabelInLog = "Log Time"
        s.bGPSLatLonInSameField = False
        s.pvGPSLat.LabelInLog = "Lat"
        s.pvGPSLon.LabelInLog = "Lon"
        s.pvGPSLat.GPSFormat = "Decimal Degrees (DD)"
        s.pvGPSLon.GPSFormat = "Decimal Degrees (DD)"
        s.dcPerfVars.Add("Heel", New clPerfVariable With {.Name = "Heel", .LabelInLog = "Heel Angle", .VariableType = PerfVarTypeEnum.Scalar, .Decimals = 2, .Units = "deg"})
        s.dcPerfVars.Add("TWA", New clPerfVariable With {.Name = "TWA", .LabelInLog = "True Wind Angle", .VariableType = PerfVarTypeEnum.Angle180, .Decimals = 1})
        Dim p = TempFile("settings.xml")
        s.SavePerfVarSettingsConfigFile(p, True, True, True, False, False, True, False, False, False, True)
        Dim c As New clConfigFile
        Assert.True(c.SaveCreateVarDayNightToConfigFile(p, True, 2.5, ""))

        Dim r As New clPerfVarSettings
        Dim warn As String = "", err As String = ""
        Assert.True(r.ReadPerfVarSettingsFromConfigFile(p, True, True, True, False, False, warn, err), err)
        Assert.Equal(";", r.FieldSeparator)
        Assert.True(r.bCreateVarDayNight)
        Assert.Equal(2.5, r.DayNightCalcVar_UTCOffset)
        Assert.False(r.bDateTimeInSameField)
        Assert.True(r.bAmericanDate)
        Assert.Equal("Log Date", r.pvDate.LabelInLog)
        Assert.Equal("Log Time", r.pvTime.LabelInLog)
        Assert.False(r.bGPSLatLonInSameField)
        Assert.Equal("Lat", r.pvGPSLat.LabelInLog)
        Assert.Equal("Lon", r.pvGPSLon.LabelInLog)
        Assert.Equal("Decimal Degrees (DD)", r.pvGPSLat.GPSFormat)
        Assert.Equal("", warn)
        Assert.Equal("Heel Angle", r.dcPerfVars("Heel").LabelInLog)
        Assert.Equal(2, r.dcPerfVars("Heel").Decimals)
        Assert.Equal("deg", r.dcPerfVars("Heel").Units)
        Assert.Equal(PerfVarTypeEnum.Angle180, r.dcPerfVars("TWA").VariableType)
        Assert.Equal("True Wind Angle", r.dcPerfVars("TWA").LabelInLog)
    End Sub

    ''' <summary>
    ''' A file without the date and time section is refused with the message that says so; a
    ''' missing file with the not-found message and its path.
    ''' </summary>
    <Fact>
    Public Sub IncompleteSettingsAreReported()
        Dim p = TempFile("nodate.xml")
        File.WriteAllText(p, "<Settings><FieldSeparator Value="";"" /></Settings>")
        Dim r As New clPerfVarSettings
        Dim warn As String = "", err As String = ""
        Assert.False(r.ReadPerfVarSettingsFromConfigFile(p, True, True, True, False, False, warn, err))
        Assert.Equal(PerfConstants.MSG_CAN_NOT_DETERMINE_DATETIME, err)
        Assert.Equal(";", r.FieldSeparator)

        Dim missing = TempFile("missing.xml")
        Assert.False(r.ReadPerfVarSettingsFromConfigFile(missing, True, True, True, False, False, warn, err))
        Assert.Contains(PerfConstants.MSG_PERF_SETTINGS_FILE_NOT_FOUND & missing, err)
    End Sub

    ''' <summary>
    ''' Test subjects and technical-problem types are saved beside the settings and read back,
    ''' each cut to 45 characters; the problem types come after a leading empty entry.
    ''' </summary>
    <Fact>
    Public Sub TestSubjectsAndProblemTypesRoundTrip()
        Dim p = TempFile("lists.xml")
        Dim c As New clConfigFile
        Dim longSubject = New String("x"c, 50)
        c.SaveTestPhaseSubjectsX(p, {"Jib lead", "Mast rake & bend", longSubject})
        c.SaveTechnicalProblemTypes(p, {"Wind sensor", "Autopilot"})
        Dim err As String = ""
        Assert.Equal({"Jib lead", "Mast rake & bend", New String("x"c, 45)}, c.ReadTestPhaseSubjectsFromConfigFileX(p, err))
        Assert.Equal("", err)
        Assert.Equal({"", "Wind sensor", "Autopilot"}, c.ReadTechnicalProblemTypesFromConfigFile(p, err))
        Assert.Equal("", err)

        File.WriteAllText(p, "<configuration><Test-Performed-In>")
        Assert.Null(c.ReadTestPhaseSubjectsFromConfigFileX(p, err))
        Assert.StartsWith("Error reading data from configuration XML file: ", err)
    End Sub
    ''' <summary>
    ''' The sail inventory saved in the configuration file is read back by name, type and weight; with
    ''' the type check on, a sail of a type not in the list is left out and named.
    ''' </summary>
    <Fact>
    Public Sub SailInventoryRoundTrip()
        Dim types = PerfUtilities.GetSailTypes()
        Dim main As New clSail With {.SailName = "M1", .SailType = types.First(Function(t) t.Name = "Main"), .Weight = 80}
        Dim jib As New clSail With {.SailName = "J2", .SailType = types.First(Function(t) t.Name = "Jib"), .Weight = 30, .WeightWhenOnboard = 35}
        Dim odd As New clSail With {.SailName = "X9", .SailType = New clSailType With {.Name = "Kite"}}
        Dim p = TempFile("sails.xml")
        Dim err As String = ""
        Assert.True(New clConfigFile().SaveSailInventoryToConfigFile(p, {main, jib, odd}, err), err)

        Dim inv As New clSailList
        Assert.True(inv.ReadSailInventoryFromXMLFile(p, True, types, err))
        Assert.Equal({"M1", "J2"}, inv.AllSailNames)
        Assert.Contains("X9", err)
        Assert.Equal("Jib", inv.GetSailType("j2").Name)
        Assert.Equal(35.0, inv.GetSail("J2").Weight)
        Assert.Equal({"M1"}, inv.MainsailNames)
        Assert.Equal(115.0, inv.TotalWeight)

        ' Without the check the unknown type is kept under its own name.
        err = ""
        Assert.True(inv.ReadSailInventoryFromXMLFile(p, False, types, err))
        Assert.Equal("Kite", inv.GetSailType("X9").Name)
    End Sub

    ''' <summary>
    ''' VSpars stripes given as attributes are read for the jib and spinnaker also without mainsail
    ''' stripes; a calibration step without values or corrections is saved.
    ''' </summary>
    <Fact>
    Public Sub VSparsStripesAndCalibrationSteps()
        Dim p = TempFile("vspars.xml")
        File.WriteAllText(p, "<Config><VSpars-Sail-Handling Jib-Stripes=""1,2"" Spin-Stripes=""3"" /></Config>")
        Dim st = New clConfigFile().ReadVSparsConfig(p, "")
        Assert.Equal({VSparsSailType.Jib, VSparsSailType.Jib, VSparsSailType.Spin}, st.Select(Function(s) s.SailType).ToArray)
        Assert.Equal({1, 2, 3}, st.Select(Function(s) s.StripeNum).ToArray)

        Dim c = TempFile("calib.xml")
        Dim cal As New clCalibration With {.calibs = {New clCalibrationStep With {.VarName = "BSP"}}}
        Dim err As String = ""
        Assert.True(cal.ToXmlFile(c, err), err)
        Dim back As New clCalibration
        Assert.True(back.FromXmlFile(c, False, err), err)
        Assert.Equal("BSP", back.calibs.Single.VarName)
    End Sub

    ''' <summary>
    ''' A 2D table variable is written to its formula text and read back with its type, axes, cells
    ''' and interpolation.
    ''' </summary>
    <Fact>
    Public Sub TableVariableTextRoundTrip()
        Dim t As New clPerfVarFromTable With {.TableType = clPerfVarFromTable.TableTypeEnum.Table2D, .PredictVarNames = {"TWS", "TWA"},
                                              .Table2D = {New Double() {1, 2, 3}, New Double() {4, 5, 6}}}
        t.PredictVarValues2D = {New Double() {10, 20}, New Double() {40, 90, 140}}
        Dim r As New clPerfVarFromTable, err As String = ""
        Assert.True(r.FromText(t.ToText, err), err)
        Assert.Equal(clPerfVarFromTable.TableTypeEnum.Table2D, r.TableType)
        Assert.Equal(t.PredictVarValues2D, r.PredictVarValues2D)
        Assert.Equal(t.Table2D, r.Table2D)
        Assert.True(r.bIsLinearInterpolation)
    End Sub

    ''' <summary>
    ''' A manual-entry list variable without entries is still written; a discretize variable with a
    ''' bad formula is refused on reading, a good one read.
    ''' </summary>
    <Fact>
    Public Sub EmptyListIsWrittenAndBadDiscretizeRefused()
        Dim v As New clPerfVariable With {.Name = "Sail", .CalculationType = CalculatedPerfVarType.ManualEntry, .VariableType = PerfVarTypeEnum.FromList, .CalculationFormula = ""}
        Assert.Equal("Sail", v.ToXElement().Attribute("Name").Value)
        Dim d As New clPerfVariable With {.Name = "TWSd", .CalculationType = CalculatedPerfVarType.Discretize, .VariableType = PerfVarTypeEnum.Scalar, .CalculationFormula = "Discretize(TWS)"}
        Dim err As String = ""
        Assert.False(New clPerfVariable().FromXElement(d.ToXElement(), err))
        Assert.NotEqual("", err)
        d.CalculationFormula = "Discretize(TWS,0;5;10)"
        Assert.True(New clPerfVariable().FromXElement(d.ToXElement(), err), err)
    End Sub

    ''' <summary>
    ''' Another boat's track settings written before the label flag keep their track name.
    ''' </summary>
    <Fact>
    Public Sub OtherBoatTrackNameWithoutLabelFlag()
        Dim x = New clOtherBoatTrackSettings With {.TrackName = "Boat 2"}.ToXML("OtherBoat")
        x.Attribute("bLblV").Remove()
        Dim r As New clOtherBoatTrackSettings, err As String = ""
        r.FromXML(x, err)
        Assert.Equal("Boat 2", r.TrackName)
    End Sub

    ''' <summary>
    ''' Whether another boat's track is filtered follows its boat-filter flag.
    ''' </summary>
    <Fact>
    Public Sub OtherBoatTrackFilterFollowsBoatFilterFlag()
        Dim s As New clOtherBoatTrackSettings
        Assert.False(s.FilterByVariable)
        s.HasExpeditionBoatFilter = True
        Assert.True(s.FilterByVariable)
    End Sub

    ''' <summary>
    ''' A sail type renamed on a clone leaves the original's type as it was, and the edit shows as a
    ''' difference between the two sails.
    ''' </summary>
    <Fact>
    Public Sub SailTypeRenamedOnCloneIsSeparate()
        Dim s As New clSail With {.SailName = "J2", .SailType = New clSailType With {.Name = "Jib", .Group = SailGroupEnum.Headsail}}
        Dim c = s.Clone()
        c.Value("SailType") = "Staysail"
        Assert.Equal("Jib", s.SailType.Name)
        Assert.Equal(SailGroupEnum.Headsail, c.SailType.Group)
        Assert.True(s.IsDifferent(c))
        Assert.Equal("SailTypeName: Jib,Staysail", s.Difference(c))
    End Sub

    ''' <summary>
    ''' A mainsail VSpars stripe is read back from the XML it writes.
    ''' </summary>
    <Fact>
    Public Sub VSparsMainStripeRoundTrips()
        Dim s As New clVSparsStripe With {.SailType = VSparsSailType.Main, .StripeNum = 2, .HeightPctg = 37.5}
        Dim r As New clVSparsStripe With {.SailType = VSparsSailType.Reacher}
        Assert.True(r.FromXML(s.ToXml()))
        Assert.Equal(VSparsSailType.Main, r.SailType)
        Assert.Equal(2, r.StripeNum)
        Assert.Equal(37.5, r.HeightPctg)
    End Sub

    ''' <summary>
    ''' Saving the known variables into an existing file, without the calculated ones, keeps a known
    ''' variable that is derived from GPS.
    ''' </summary>
    <Fact>
    Public Sub KnownGpsVariableKeptWhenSavingKnownVariables()
        Dim s As New clPerfVarSettings
        s.pvDate.LabelInLog = "Date" : s.pvTime.LabelInLog = "Time"
        s.dcPerfVars.Add("COG", New clPerfVariable With {.Name = "COG", .VariableType = PerfVarTypeEnum.Angle360, .CalculationType = CalculatedPerfVarType.FromGPS})
        Dim p = TempFile("knowngps.xml")
        s.SavePerfVarSettingsConfigFile(p, True, True, True, True, False, True, True, False, False, True)
        s.SavePerfVarSettingsConfigFile(p, True, True, True, True, False, True, False, False, False, False)
        Dim r As New clPerfVarSettings, warn As String = "", err As String = ""
        Assert.True(r.ReadPerfVarSettingsFromConfigFile(p, True, True, True, False, False, warn, err), err)
        Assert.Equal(CalculatedPerfVarType.FromGPS, r.dcPerfVars("COG").CalculationType)
    End Sub

    ''' <summary>
    ''' Saving the calculated variables again into the same file replaces a GPS-derived variable, so
    ''' its change is read back.
    ''' </summary>
    <Fact>
    Public Sub GpsVariableReplacedWhenSavingCalculatedVariablesAgain()
        Dim s As New clPerfVarSettings
        s.pvDate.LabelInLog = "Date" : s.pvTime.LabelInLog = "Time"
        Dim v As New clPerfVariable With {.Name = "GpsSpeed", .VariableType = PerfVarTypeEnum.Scalar, .CalculationType = CalculatedPerfVarType.FromGPS, .Decimals = 1}
        s.dcPerfVars.Add(v.Name, v)
        Dim p = TempFile("gpsvar.xml")
        s.SavePerfVarSettingsConfigFile(p, True, True, True, True, True, True, True, True, True, True)
        v.Decimals = 2
        s.SavePerfVarSettingsConfigFile(p, True, True, True, True, True, True, True, True, True, False)
        Dim r As New clPerfVarSettings, warn As String = "", err As String = ""
        Assert.True(r.ReadPerfVarSettingsFromConfigFile(p, True, True, True, False, False, warn, err), err)
        Assert.Equal("", warn)
        Assert.Equal(2, r.dcPerfVars("GpsSpeed").Decimals)
    End Sub
End Class
