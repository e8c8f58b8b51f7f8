''' <summary>
''' A dialog for choosing a log file to import, its format and its field delimiter. The caller
''' presets the properties before showing the dialog and reads them back after OK. The properties
''' map strings and enum values onto the radio buttons and text boxes. OK closes the dialog only
''' after the chosen file has been found and opened once for input. Browse picks its starting folder
''' from the remembered directory, then the current file's folder, then a system folder.
''' </summary>
Public Class dlgSelectLogFile

    ''' <summary>
    ''' Comma and semicolon each have their own button, and tab is the catch-all both ways: setting
    ''' "|" or Nothing checks the tab button, so reading it back returns a tab.
    ''' </summary>
    Public Property FieldDelimiter As String
        Get
            If rdbFieldSeparatorComma.Checked Then
                Return ","
            ElseIf rdbFieldSeparatorSemiColumn.Checked Then
                Return ";"
            Else
                Return ControlChars.Tab
            End If
        End Get
        Set(value As String)
            Select Case value
                Case ","
                    rdbFieldSeparatorComma.Checked = True
                Case ";"
                    rdbFieldSeparatorSemiColumn.Checked = True
                Case Else
                    rdbFieldSeparatorTab.Checked = True
            End Select
        End Set
    End Property


    ''' <summary>
    ''' Other is the fallback in both directions, so any enum value besides Deckman and Expedition
    ''' reads back as Other.
    ''' </summary>
    Public Property LogFileType As PerformanceObjects.DataInputTypeEnum
        Get
            If rdbDeckman.Checked Then
                Return PerformanceObjects.DataInputTypeEnum.Deckman
            ElseIf rdbExpedition.Checked Then
                Return PerformanceObjects.DataInputTypeEnum.Expedition
            Else
                Return PerformanceObjects.DataInputTypeEnum.Other
            End If
        End Get
        Set(value As PerformanceObjects.DataInputTypeEnum)
            Select Case value
                Case PerformanceObjects.DataInputTypeEnum.Deckman
                    rdbDeckman.Checked = True
                Case PerformanceObjects.DataInputTypeEnum.Expedition
                    rdbExpedition.Checked = True
                Case Else
                    rdbOther.Checked = True
            End Select
        End Set
    End Property


    Public Property LogFilePath As String
        Get
            Return txtLogFilePath.Text
        End Get
        Set(value As String)
            txtLogFilePath.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Only the browse handler reads this value, as the preferred starting folder, and each
    ''' successful browse overwrites it.
    ''' </summary>
    Public WriteOnly Property InitialDirectory As String
        Set(value As String)
            txtInitDir.Text = value
        End Set
    End Property

    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        Dim Rep As MsgBoxResult

        ' Existence is checked first so a missing path gets its own message instead of an
        ' exception text.
        If Not IO.File.Exists(txtLogFilePath.Text) Then
            Rep = MsgBox("Log File does not Exist")
            Exit Sub
        End If

        Try
            ' The file is opened with fixed file number 1 only to prove it can be read; nothing is
            ' read from it.
            FileOpen(1, LogFilePath, OpenMode.Input)
        Catch ex As Exception
            Rep = MsgBox(ex.Message)
            Exit Sub
        End Try

        Try
            FileClose(1)
        Catch ex As Exception
            ' May Fail, don't care
        End Try

        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnBrowseLogFile_Click(sender As System.Object, e As System.EventArgs) Handles btnBrowseLogFile.Click

        ofdOpenFile.Title = "Select the Log File to Import"
        ofdOpenFile.FileName = ""
        ofdOpenFile.Filter = "Text files|*.txt|CSV Files|*.csv|All Files|*.*"
        ' For example, with an empty directory box and an existing log path such as C:\logs\a.txt,
        ' browsing starts in C:\logs.
        If IO.Directory.Exists(txtInitDir.Text) Then
            ofdOpenFile.InitialDirectory = txtInitDir.Text
        Else
            If IO.File.Exists(txtLogFilePath.Text) Then
                ofdOpenFile.InitialDirectory = IO.Path.GetDirectoryName(txtLogFilePath.Text)
            Else
                ofdOpenFile.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyComputer)
            End If
        End If
        ' Any result other than Cancel is taken as a selection; the chosen file's folder is
        ' remembered for the next browse.
        If ofdOpenFile.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            txtLogFilePath.Text = ofdOpenFile.FileName
            txtInitDir.Text = IO.Path.GetDirectoryName(ofdOpenFile.FileName)
        End If
    End Sub

End Class
