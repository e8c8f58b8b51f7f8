' A dialog for choosing which data-file columns hold the TWS, TWA, Perf and optional SailName
' values, which BuildSettings then copies into a ReportOptions. The constructor does three things
' in order. It registers the input controls in a table keyed by their Name. It then either locks
' the mapping in default mode or fills the controls from a saved map file for the given sheet.
' Only after that does it attach the event handlers. CheckColumns is shared by the value-change,
' checkbox and OK handlers, and it flags duplicate column numbers with the error provider.
Namespace CrossoverChartUC
Public Class ColumnMappingForm
    ''' <summary>
    ''' Stays True until the constructor ends, so numValue_ValueChanged skips validation while the
    ''' controls are being filled.
    ''' </summary>
    Private mbInitializing As Boolean = True
    Private mbUseDefault As Boolean = False
    Private mMapFilePath As String
    Private mSelectedSheetName As String
    Private mControlsByName As New Hashtable
    Private mMapFolder As String

    Public Sub New(ByVal pMapFilePath As String,
                   ByVal sheetName As String,
                   ByVal bUseDefault As Boolean)

        ' This call is required by the designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mbUseDefault = bUseDefault

        Me.DialogResult = DialogResult.Cancel

        mControlsByName.Add(numTWScol.Name, numTWScol)
        mControlsByName.Add(numTWAcol.Name, numTWAcol)
        mControlsByName.Add(numPerfCol.Name, numPerfCol)
        mControlsByName.Add(numSailNameCol.Name, numSailNameCol)
        mControlsByName.Add(chkHasSailCombo.Name, chkHasSailCombo)
        If (Not mbUseDefault) Then
            mControlsByName.Add(txtDataFilePath.Name, txtDataFilePath)
        End If

        ' The folder is taken in both modes so Browse can open there, but the map path and sheet
        ' are only stored in non-default mode.
        mMapFolder = IO.Path.GetDirectoryName(pMapFilePath)

        If (mbUseDefault) Then
            gpVarMapping.Enabled = False
            btnBrowseDataFile.Enabled = False
            txtDataFilePath.Text = "Using default set of mappings as outlined in the AlviNor.xlsx data spreadsheet."
        Else
            Me.mMapFilePath = pMapFilePath
            Me.mSelectedSheetName = sheetName
            ' A missing map file leaves the designer defaults in place without a message. A load
            ' failure, whether a False return with a message or an exception, only warns, and the
            ' dialog still opens.
            If (IO.File.Exists(Me.mMapFilePath)) Then
                Try
                    Dim message As String = ""
                    Dim bLoadedOK As Boolean = ColumnMapLoader.LoadTextFileDataHT(Me.mMapFilePath, mControlsByName, Me.mSelectedSheetName, message)
                    If (Not bLoadedOK) Then
                        MessageBox.Show("The column mappings could not be fully loaded." & Environment.NewLine & message,
                                        "Column Mapping", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                Catch ex As Exception
                    MessageBox.Show("The column mappings could not be fully loaded." & Environment.NewLine & ex.Message,
                                    "Column Mapping", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            End If
        End If

        ' Synced here because loading may have changed the checkbox before its CheckedChanged
        ' handler was attached.
        numSailNameCol.Enabled = chkHasSailCombo.Checked
        mbInitializing = False

        ' Handlers are attached after loading so that values set by the loader do not trigger
        ' validation.
        AddHandler btnCancel.Click, AddressOf Cancel_Click
        AddHandler btnOk.Click, AddressOf OK_Button_Click
        AddHandler btnBrowseDataFile.Click, AddressOf btnBrowseDataFile_Click
        AddHandler numTWScol.ValueChanged, AddressOf numValue_ValueChanged
        AddHandler numPerfCol.ValueChanged, AddressOf numValue_ValueChanged
        AddHandler numSailNameCol.ValueChanged, AddressOf numValue_ValueChanged
        AddHandler numTWAcol.ValueChanged, AddressOf numValue_ValueChanged
        AddHandler chkHasSailCombo.CheckedChanged, AddressOf chkHasSailCombo_CheckedChanged
        AddHandler btnFileExtract.Click, AddressOf btnFileExtract_Click
    End Sub

    ''' <summary>
    ''' Reads the controls as they stand when called. In default mode DataFilePath gets the fixed
    ''' descriptive text rather than a path, and SailNameColumn is copied even when HasSailCombo is
    ''' False.
    ''' </summary>
    Public Function BuildSettings() As WeightConversion.ReportOptions
        Dim propObj As New WeightConversion.ReportOptions
        If (Me.mbUseDefault) Then
            propObj.DataFilePath = "Using default set of mappings as outlined in the AlviNor.xlsx data spreadsheet."
        Else
            propObj.DataFilePath = Me.txtDataFilePath.Text
        End If
        propObj.TwsColumn = CInt(Me.numTWScol.Value)
        propObj.TwaColumn = CInt(Me.numTWAcol.Value)
        propObj.HasSailCombo = Me.chkHasSailCombo.Checked
        propObj.SailNameColumn = CInt(Me.numSailNameCol.Value)
        propObj.PerfColumn = CInt(Me.numPerfCol.Value)
        Return propObj
    End Function


    Private Sub Cancel_Click(sender As Object, e As EventArgs)
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>Closes with OK unless two variables share a column.</summary>
    Private Sub OK_Button_Click(sender As Object, e As EventArgs)
        If Not CheckColumns() Then Exit Sub
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnBrowseDataFile_Click(sender As Object, e As EventArgs)
        ' Clearing the name stops the dialog from preselecting the previous choice. If the map
        ' path had no folder part, Directory.Exists fails and the default start folder is used.
        ofdOpenFile.FileName = ""
        If IO.Directory.Exists(mMapFolder) Then ofdOpenFile.InitialDirectory = mMapFolder
        If ofdOpenFile.ShowDialog() = DialogResult.OK Then txtDataFilePath.Text = ofdOpenFile.FileName
    End Sub

    Private Sub numValue_ValueChanged(sender As Object, e As EventArgs)
        If mbInitializing Then Exit Sub
        CheckColumns()
    End Sub

    Private Sub chkHasSailCombo_CheckedChanged(sender As Object, e As EventArgs)
        numSailNameCol.Enabled = chkHasSailCombo.Checked
        CheckColumns()
    End Sub

    ''' <summary>Shows the first line of the data file, each field with its column number.</summary>
    Private Sub btnFileExtract_Click(sender As Object, e As EventArgs)
        ' A path that does not exist, or an empty file, shows nothing.
        If Not IO.File.Exists(txtDataFilePath.Text) Then Exit Sub
        Dim first As String = IO.File.ReadLines(txtDataFilePath.Text).FirstOrDefault()
        If IsNothing(first) Then Exit Sub
        ' Tab, comma and semicolon all count as separators, even mixed in one line.
        ' StringSplitOptions.None keeps empty fields so the numbering follows the positions, e.g.
        ' "12,,Jib" gives 1: 12, 2: (blank), 3: Jib.
        Dim fields() As String = first.Split({vbTab, ",", ";"}, StringSplitOptions.None)
        MsgBox(String.Join(vbCrLf, fields.Select(Function(f, i) (i + 1) & ": " & f)), MsgBoxStyle.Information, "Columns")
    End Sub

    ''' <summary>Marks every column used by two variables; True when there is none.</summary>
    Private Function CheckColumns() As Boolean
        ' The sail-name box only takes part while the checkbox is checked, so it may share a
        ' column with another box when unchecked. For example, with TWS=1, TWA=2 and Perf=2, TWA
        ' and Perf are both flagged, TWS is cleared, and the result is False.
        Dim boxes As New List(Of NumericUpDown) From {numTWScol, numTWAcol, numPerfCol}
        If chkHasSailCombo.Checked Then boxes.Add(numSailNameCol)
        Dim ok As Boolean = True
        For Each b In boxes
            Dim shared_ As Boolean = boxes.Any(Function(o) o IsNot b AndAlso o.Value = b.Value)
            epErrorProvider.SetError(b, If(shared_, "Column used twice.", ""))
            If shared_ Then ok = False
        Next
        Return ok
    End Function

End Class

End Namespace
