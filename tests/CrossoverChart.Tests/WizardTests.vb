Imports System.Reflection
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel
Imports CrossoverChart.modRenraNexModels

''' <summary>
''' The RenraNex wizard as the window makes it (ShowRenraNexWizard), on the chart of the window taken
''' up behind the licence check, with the chart's polar: its true/apparent wind conversion of a sail.
''' </summary>
Public Class WizardTests

    Private Const EXPEDITION_POLAR As String = "!Expedition polar" & vbLf &
        "6" & vbTab & "40" & vbTab & "4.5" & vbTab & "52" & vbTab & "5.3" & vbTab & "90" & vbTab & "6.0" & vbTab & "120" & vbTab & "5.6" & vbTab & "150" & vbTab & "4.2" & vbLf &
        "10" & vbTab & "38" & vbTab & "6.0" & vbTab & "50" & vbTab & "6.8" & vbTab & "90" & vbTab & "7.6" & vbTab & "120" & vbTab & "7.5" & vbTab & "150" & vbTab & "6.4" & vbLf &
        "14" & vbTab & "36" & vbTab & "6.6" & vbTab & "48" & vbTab & "7.2" & vbTab & "90" & vbTab & "8.2" & vbTab & "120" & vbTab & "8.4" & vbTab & "150" & vbTab & "7.8" & vbLf &
        "20" & vbTab & "35" & vbTab & "7.0" & vbTab & "46" & vbTab & "7.6" & vbTab & "90" & vbTab & "8.8" & vbTab & "120" & vbTab & "9.4" & vbTab & "150" & vbTab & "9.0" & vbLf

    ''' <summary>Runs one of the wizard's conversions (true to apparent, or back) on a sail.</summary>
    Private Shared Function Convert(ByVal wizard As CrossoverChart.dlgRenraNexWizard, ByVal name As String, ByVal sail As clNSSail, ByRef err As String) As clNSSail
        Dim args() As Object = {sail, ""}
        Dim result = GetType(CrossoverChart.dlgRenraNexWizard).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(wizard, args)
        err = CStr(args(1))
        Return DirectCast(result, clNSSail)
    End Function

    <Fact>
    Public Sub ConvertsASailBetweenTrueAndApparentWind()
        Using w As New MainWindow
            Dim polarPath As String = w.InFolder("boat.txt")
            IO.File.WriteAllText(polarPath, EXPEDITION_POLAR)
            Assert.True(w.Chart.LoadPolarFromFile(polarPath, PolarFileFormatEnum.Expedition))
            Using wizard As New CrossoverChart.dlgRenraNexWizard(w.Chart, w.Folder, w.Folder, DirectCast(w.GetField("_errorHandler"), clErrorHandling))
                Dim err As String = ""
                Dim sail As New clNSSail(NSSailType.Upwind) With {.name = "J1", .minTws = 8, .maxTws = 14, .minTwa = 40, .maxTwa = 50}
                Dim apparent As clNSSail = Convert(wizard, "SaveSailVPDRow", sail, err)
                Assert.Equal("", err)
                ' Upwind the apparent wind is stronger and further forward: strongest at the corner of
                ' most wind and smallest angle, furthest forward at the corner of least wind.
                Assert.Equal(Math.Round(WindCalculation.GetAWS(40, 14, w.Chart.Polar.Eval(14, 40)), 1), apparent.maxAws)
                Assert.Equal(Math.Round(WindCalculation.GetAWA(40, 8, w.Chart.Polar.Eval(8, 40)), 1), apparent.minAwa)
                Assert.True(apparent.minAws > 8 AndAlso apparent.maxAwa < 50)

                ' And back: the true wind box of the apparent one holds the first box.
                Dim back As clNSSail = Convert(wizard, "SaveSailVPDAwaRow", New clNSSail(NSSailType.Upwind) With {
                    .minAws = apparent.minAws, .maxAws = apparent.maxAws, .minAwa = apparent.minAwa, .maxAwa = apparent.maxAwa}, err)
                Assert.Equal("", err)
                Assert.True(back.minTws <= 8.1 AndAlso back.maxTws >= 13.9, back.minTws & " - " & back.maxTws)
                Assert.True(back.minTwa <= 40.1 AndAlso back.maxTwa >= 49.9, back.minTwa & " - " & back.maxTwa)

                ' A reef keeps only its minimum; a sail without its minimum TWS is refused.
                Dim reef As clNSSail = Convert(wizard, "SaveSailVPDRow", New clNSSail(NSSailType.UpwindReef) With {.minTws = 20, .minTwa = 40, .maxTwa = 50}, err)
                Assert.True(Double.IsNaN(reef.maxTws) AndAlso Double.IsNaN(reef.maxAws) AndAlso reef.minAws > 20)
                Assert.Null(Convert(wizard, "SaveSailVPDRow", New clNSSail(NSSailType.Upwind) With {.maxTws = 14, .minTwa = 40, .maxTwa = 50}, err))
                Assert.Equal("The minimum TWS is missing.", err)
            End Using
        End Using
    End Sub

End Class
