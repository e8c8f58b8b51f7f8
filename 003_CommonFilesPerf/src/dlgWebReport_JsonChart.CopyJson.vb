' Exports the chart's JSON data either to the clipboard or to a user-chosen file, depending on
' which button raised the click. The data is built asynchronously by createJsonData while the tab
' control is disabled and a wait cursor shows. The clipboard path stores compact JSON text, plus
' mChartSVG as a bitmap when it is set. The file path writes indented JSON and opens the file in
' Notepad. After either export succeeds, the current UI options are saved to mUIOptionsFilename.
Imports CommonFilesUtil
Imports CommonFilesUtil.WebReport
Imports Newtonsoft.Json
Imports System.IO
Imports System.Threading

Partial Public Class dlgWebReport_JsonChart
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by both export buttons. Comparing sender with btnCopyJsonToClipboard picks the
    ''' target, so any other button takes the file path.
    ''' </summary>
    Private Async Sub btnCopyJson_Click(sender As Object, e As EventArgs)
        Reporting(0)

        ' The tabs stay disabled while the data is built. Each exit path below re-enables them.
        Me.tbcMain.Enabled = False
        Me.tbcMain.Invalidate()
        Thread.Sleep(100)

        Me.Cursor = Cursors.WaitCursor

        Dim aResult = Await createJsonData()
        Reporting(0)

        ' This path returns early, so the UI has to be restored here before the error message is
        ' shown.
        If Not aResult.sucessful Then
            Me.tbcMain.Enabled = True
            Me.tbcMain.Invalidate()
            Me.Cursor = Cursors.Default
            oErrorHandler.Message(String.Format(gc("stCouldNotSave"), gc("stJson"), aResult.errorMessage), clErrorHandling.MessageTypeEnum.Serious)
            Return
        End If

        Try
            If sender Is btnCopyJsonToClipboard Then

                Dim obj_Data As New DataObject
                Clipboard.Clear()

                obj_Data.SetData(DataFormats.Text, True, JsonConvert.SerializeObject(aResult.fields, Formatting.None))

                If Not IsNothing(mChartSVG) Then
                    obj_Data.SetData(DataFormats.Bitmap, True, mChartSVG)
                End If

                ' Passing True keeps the data on the clipboard after the application exits.
                Clipboard.SetDataObject(obj_Data, True)

                Me.Cursor = Cursors.Default
                Me.tbcMain.Enabled = True
                Me.tbcMain.Invalidate()
                Thread.Sleep(100)
            Else

                ' The UI is restored before the modal dialog opens, so cancelling needs no
                ' cleanup. Cancelling also skips saving the options.
                Me.Cursor = Cursors.Default
                Me.tbcMain.Enabled = True
                Me.tbcMain.Invalidate()
                Thread.Sleep(100)


                Using obj_SaveFileDialog As New System.Windows.Forms.SaveFileDialog

                If Not String.IsNullOrEmpty(mDirectory) Then
                    obj_SaveFileDialog.InitialDirectory = mDirectory
                End If

                obj_SaveFileDialog.Title = gc("stDlgSaveGPSFileAs")
                obj_SaveFileDialog.Filter = gc("stFilterJSON")

                If obj_SaveFileDialog.ShowDialog() = DialogResult.Cancel Then
                    Return
                End If

                Dim strFilename As String = obj_SaveFileDialog.FileName

                ' The remembered folder becomes the initial directory of the next save dialog.
                mDirectory = System.IO.Path.GetDirectoryName(strFilename)

                Me.Cursor = Cursors.Default

                If File.Exists(strFilename) = True Then
                    File.Delete(strFilename)
                End If

                File.WriteAllText(strFilename, JsonConvert.SerializeObject(aResult.fields, Formatting.Indented))

                Me.Cursor = Cursors.Default
                modUtilities.OpenNotepad(strFilename)
                End Using
            End If

            'Save Parameters
            Try
                ' Errors while writing the options are swallowed, so they never reach the outer
                ' handler and no message is shown.
                Dim anUIOptions = mUIOptions
                File.WriteAllText(mUIOptionsFilename, JsonConvert.SerializeObject(anUIOptions, Formatting.Indented))
            Catch ex As Exception

            End Try
        Catch ex As System.Exception
            ' Catches clipboard and file-write failures from either path and restores the UI
            ' before reporting.
            Me.Cursor = Cursors.Default
            Me.tbcMain.Enabled = True
            Me.tbcMain.Invalidate()
            oErrorHandler.Message(String.Format(gc("stExportingToGPSFail"), gc("stJson"), ex.Message), clErrorHandling.MessageTypeEnum.Serious)
        End Try

    End Sub

End Class
