' Passes one sail's wind values to the wizard dialog, opens the chart options window, saves the
' form's control settings and turns column numbers into letters. ApplySailValues stops unless the
' program is registered and a wizard dialog exists, and in wind mode 0 the wizard must also have a
' polar. It then looks up the sail by alias and then by name. If neither finds it, it builds a new
' sail whose type comes from the given string or from a list the user picks. The wizard is brought
' forward on success, and its error text is reported on failure.
Imports System.Drawing.Printing
Imports CrossoverChartUC
Imports CrossoverChartUC.du
Imports CommonFilesUtil
Imports CommonFilesUtil.modUtilities
Imports CommonFilesPerf.modExcelUtilities
Imports Newtonsoft.Json
Imports Embedded


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub ApplySailValues(ByVal sailName As String, ByVal sailTypeAsString As String, ByVal windU As List(Of Double), ByVal windPoints As List(Of Double), ByVal sailColour As Color)


        If IsRegistered = False Then
            Return
        End If

        If IsNothing(WizardDialog) Then
            Dim nAns = MsgBox(ResourceHolder.sk(19233), MsgBoxStyle.Information, ResourceHolder.sk(5469))
            Return
        End If

        If WizardDialog.WindMode = 0 Then
            If WizardDialog.HasPolar = False Then
                Dim nAns = MsgBox(ResourceHolder.sk(19833), MsgBoxStyle.Information, ResourceHolder.sk(5469))
                Return
            End If
        End If

        ' need to find sail by alias first
        Dim tSail = WizardDialog.GetSailFromAlias(sailName)
        ' The name is only tried when the alias lookup finds nothing.
        If IsNothing(tSail) Then
            tSail = WizardDialog.GetSailFromName(sailName)
        End If

        If IsNothing(tSail) Then
            ' need to create sail

            Dim enumOK As Boolean = False
            Dim mainSailType As NSSailType = NSSailType.Upwind

            ' The string must equal an enum member name exactly, so "Upwind" matches
            ' NSSailType.Upwind; on no match the type stays at its Upwind default.
            For Each stype As NSSailType In [Enum].GetValues(GetType(NSSailType))
                If sailTypeAsString = stype.ToString Then
                    mainSailType = stype
                    enumOK = True
                    Exit For
                End If
            Next

            If enumOK = False Then
                ' need to add a dialog to select from list
                Dim tlist As New List(Of String)

                For Each stype As NSSailType In [Enum].GetValues(GetType(NSSailType))
                    tlist.Add(stype.ToString)
                Next

                Using typeDialog As New dlgSelectFromList(tlist, "", False, False, ResourceHolder.sk(20003))
                typeDialog.ListFontSize = 22
                typeDialog.StartPosition = FormStartPosition.CenterScreen
                ' Cancelling creates no sail; a selection matching no member leaves the type at
                ' Upwind.
                If typeDialog.ShowDialog = DialogResult.Cancel Then
                    Return
                End If

                enumOK = False
                For Each stype As NSSailType In [Enum].GetValues(GetType(NSSailType))
                    If typeDialog.SelectedSingleItem = stype.ToString Then
                        mainSailType = stype
                        Exit For
                    End If
                Next
                End Using
            End If

            ' The new sail uses the same text for both name and alias, so either lookup can match
            ' it.
            tSail = New clNSSail(mainSailType)
            tSail.name = sailName
            tSail.[alias] = sailName
            tSail.style.Colour = sailColour
        End If

        Dim errMsg As String = ""

        Dim tOK = WizardDialog.AddUpdateSailWindValues(tSail, windU, windPoints, errMsg)

        If tOK Then
            WizardDialog.Show()
            WizardDialog.BringToFront()
        Else
            ' The resource text is followed by whatever errMsg holds after the call.
            _errorHandler.Message(ResourceHolder.sk(20030) & errMsg, clErrorHandling.MessageTypeEnum.RestrictDups)
        End If

    End Sub

    Private Sub ShowOptions()

        ' The Try lets the options window still open if hiding fails, e.g. when WizardDialog is
        ' Nothing.
        Try
            WizardDialog.Hide()
        Catch ex As Exception
        End Try

        Me.BringToFront()

        _optionsRequested = True

        ChartControl.ShowOptionsWindow(frmOptions.TabEnum.Boat)

    End Sub


    Private Sub SaveFormSettings(rdir As String)

        txtNSRootDir.Text = rdir

        ' The settings file path is _projectFilePath followed by a resource suffix.
        Dim controlfile = _projectFilePath & ResourceHolder.sk(18026)

        WriteFormControlsToXML(controlfile, _formControls, ResourceHolder.sk(18075), "")


    End Sub


    Private Function ColumnLetter(ByVal colNum As Integer) As String

        ' Returns XLNumberToLetter's result unchanged.
        Dim rtn As String = XLNumberToLetter(colNum)

        Return rtn

    End Function

End Class
