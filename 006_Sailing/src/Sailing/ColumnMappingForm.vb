Namespace Sailing
Public Class ColumnMappingForm
    Private mbInitComplete As Boolean = True
    Private mbUseDefault As Boolean = False
    Private mVTFilename As String
    Private mSelectedSheetName As String
    Private mDataHT As New Hashtable
    Private moTempDir As String

    Public Sub New(ByVal pDataFilePath As String,
                   ByVal sheetName As String,
                   ByVal bUseDefault As Boolean)

        ' This call is required by the designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mbUseDefault = bUseDefault

        Me.DialogResult = DialogResult.Cancel

        ' The loader finds controls by their Name in this table, so the names must stay unique or
        ' Add throws.
        mDataHT.Add(numTWScol.Name, numTWScol)
        mDataHT.Add(numTWAcol.Name, numTWAcol)
        mDataHT.Add(numPerfCol.Name, numPerfCol)
        mDataHT.Add(numSailNameCol.Name, numSailNameCol)
        mDataHT.Add(chkHasSailCombo.Name, chkHasSailCombo)
        ' The path box only gets its value from the loaded file when default mappings are off.
        If (Not mbUseDefault) Then
            mDataHT.Add(txtDataFilePath.Name, txtDataFilePath)
        End If

        moTempDir = IO.Path.GetDirectoryName(pDataFilePath)

        If (mbUseDefault) Then
            gpVarMapping.Enabled = False
            btnBrowseDataFile.Enabled = False
            txtDataFilePath.Text = "Using default set of mappings as outlined in the AlviNor.xlsx data spreadsheet."
        Else
            Me.mVTFilename = pDataFilePath
            Me.mSelectedSheetName = sheetName
            If (IO.File.Exists(Me.mVTFilename)) Then
                ' If loading fails, the controls keep their designer values.
                Try
                    Dim message As String = ""
                    Dim bLoadedOK As Boolean = ColumnMapLoader.LoadTextFileDataHT(Me.mVTFilename, mDataHT, Me.mSelectedSheetName, message)
                Catch ex As Exception

                End Try
            End If
        End If

        ' The sail name column can only be edited when the file has a sail name column.
        numSailNameCol.Enabled = chkHasSailCombo.Checked
        mbInitComplete = False

        ' Handlers are attached only after the loaded mappings are in place, so filling the
        ' controls above does not fire ValueChanged or CheckedChanged.
        AddHandler btnCancel.Click, AddressOf Cancel_Click
        AddHandler btnOk.Click, AddressOf OK_Button_Click
        AddHandler btnBrowseDataFile.Click, AddressOf CommandButton1_Click
        AddHandler numTWScol.ValueChanged, AddressOf numValue_ValueChanged
        AddHandler numPerfCol.ValueChanged, AddressOf numValue_ValueChanged
        AddHandler numSailNameCol.ValueChanged, AddressOf numValue_ValueChanged
        AddHandler numTWAcol.ValueChanged, AddressOf numValue_ValueChanged
        AddHandler chkHasSailCombo.CheckedChanged, AddressOf chkHasSailCombo_CheckedChanged
        AddHandler btnFileExtract.Click, AddressOf btnFileExtract_Click
    End Sub

    Public Function BuildSettings() As WeightConversion.ReportOptions
        Dim propObj As New WeightConversion.ReportOptions
        If (Me.mbUseDefault) Then
            propObj.Prefix = "Using default set of mappings as outlined in the AlviNor.xlsx data spreadsheet."
        Else
            propObj.Prefix = Me.txtDataFilePath.Text
        End If
        ' Each column number is stored in a ReportOptions field whose name does not match it.
        propObj.DefaultPrecision = CInt(Me.numTWScol.Value)
        propObj.DefaultScale = CInt(Me.numTWAcol.Value)
        propObj.AutoSave = Me.chkHasSailCombo.Checked
        propObj.DefaultDepth = CInt(Me.numSailNameCol.Value)
        propObj.DefaultLimit = CInt(Me.numPerfCol.Value)
        Return propObj
    End Function

End Class

End Namespace
