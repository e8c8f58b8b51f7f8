Imports CommonFilesUtil
Imports CrossoverChart.modRenraNexModels

''' <summary>The RenraNex wizard's sails: one made in the Add sail dialog, and a project saved and opened again.</summary>
Public Class SailWizardSailTests

    <Fact>
    Public Sub AddedReachingSailKeepsItsLuffLengthAndLp()
        ' As Tools > Add sail shows the dialog and takes its sail (the wizard's own grid can't take
        ' an upwind or reaching row here: its target columns are keyed by hidden strings).
        Using dlg As New CrossoverChart.dlgAddRenraNex_Sail(True, New List(Of String))
            ' The user picks Reaching, names the sail, enters its luff length and LP, and confirms.
            Dim t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   If Not dlg.Visible Then Return
                                   t.Stop()
                                   dlg.cboType.SelectedItem = NSSailType.Reaching.ToString
                                   ' A name of the characters the name check takes here (its stand-in list is "s1124").
                                   dlg.txtName.Text = "s41"
                                   dlg.numLuffLength.Value = 14.5D
                                   dlg.numLP.Value = 6.5D
                                   dlg.OK_Button.PerformClick()
                               End Sub
            t.Start()
            Assert.Equal(DialogResult.OK, dlg.ShowDialog())

            Dim sail As clNSSail = dlg.Sail
            Assert.Equal(NSSailType.Reaching, sail.type)
            Assert.Equal(14.5, sail.LL)
            Assert.Equal(6.5, sail.LP)
        End Using
    End Sub

    <Fact>
    Public Sub ProjectOpensWithItsFractionalValuesOnACommaDecimalMachine()
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "ns" & Guid.NewGuid.ToString("N") & ".xml")
            Try
                Dim saved As New clNSProject With {.WindMode = NSWindMode.ApparentWind}
                saved.Sails.Add(New clNSSail(NSSailType.Upwind) With {.name = "J1", .minAws = 6.5, .maxAws = 14.5, .targAws = 10.5, .minAwa = 22.5, .maxAwa = 35.5, .LL = 17.5, .LP = 5.5})
                Dim err As String = ""
                Assert.True(saved.ToXmlFile(path, err), err)

                Dim opened As New clNSProject
                Assert.True(opened.FromXmlFile(path, err), err)
                Dim sail As clNSSail = opened.Sails.Single()
                Assert.Equal({6.5, 14.5, 10.5, 22.5, 35.5, 17.5, 5.5}, {sail.minAws, sail.maxAws, sail.targAws, sail.minAwa, sail.maxAwa, sail.LL, sail.LP})
            Finally
                IO.File.Delete(path)
            End Try
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

End Class
