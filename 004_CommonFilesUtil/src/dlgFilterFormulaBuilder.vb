' A dialog for building and checking a boolean filter formula over a set of numeric variables.
' Initialize fills the variable list and loads the starting text. CheckFormula then runs after
' every edit and turns the Test, OK and Apply buttons on or off. A formula is valid only if every
' variable it names is in that list and the parser reports no syntax error. The remaining buttons
' insert conditions or AND/OR groups at the caret, load or save the text as a file, or open a
' tester dialog.
Imports CommonFilesUtil.JalneRel.clBoolFunctionParser

Public Class dlgFilterFormulaBuilder : Inherits Form

#Region "Members"

    ' FL_CHAR goes around each condition the dialog adds; clBoolFunctionParser drops every "/"
    ' when the formula is set. The other marks are the unit signs a typed value may carry.
    Private Const FL_CHAR As String = "/"
    Private Const FT_CHAR As String = "'"
    Private Const HR_CHAR As String = "h"
    Private Const D_CHAR As String = "°"

    ''' <summary>
    ''' The variable names sorted by PopulateAllVariables. When it is Nothing, CheckFormula skips
    ''' the unknown-variable check.
    ''' </summary>
    Private AvailableVariable() As String

    ''' <summary>
    ''' Values typed into the tester dialog. The table is handed back and forth on each test run, so
    ''' the entries persist while this dialog stays open.
    ''' </summary>
    Private mEntryValues As Hashtable = New Hashtable

#End Region

#Region "Events"

    Public Property Formula As String
        Set(value As String)
            txtFormula.Text = value
        End Set
        Get
            Return txtFormula.Text
        End Get
    End Property

    Public Property FormulaFileDirectory As String
        Set(value As String)
            txtFormulaFolder.Text = value
        End Set
        Get
            Return txtFormulaFolder.Text
        End Get
    End Property

    ''' <summary>
    ''' Enables or disables the Load and Save buttons together.
    ''' </summary>
    Public WriteOnly Property HasLoadSave As Boolean
        Set(value As Boolean)
            btnLoadFormula.Enabled = value
            btnSaveFormula.Enabled = value
        End Set
    End Property

    Public Event ApplyFormula(formula As String)

    ''' <summary>
    ''' Passing False moves OK into Apply's spot and hides Apply. Passing True changes nothing.
    ''' </summary>
    Public WriteOnly Property HasApplyButton As Boolean
        Set(value As Boolean)
            If value = False Then
                btnOk.Top = btnApply.Top
                btnOk.Left = btnApply.Left
                btnApply.SendToBack()
                btnApply.Visible = False
            End If
        End Set
    End Property

#End Region

#Region "Procedures"

    Public Sub New()

        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' KeyPreview lets the form's KeyUp handler see Escape even while a child control has
        ' focus.
        Me.KeyPreview = True

    End Sub

    ''' <summary>
    ''' The combo boxes must have items before this call, because it sets their SelectedIndex to 0.
    ''' </summary>
    Public Overloads Sub Initialize(ByVal AllVariables_() As String, Formula_ As String,
                                    FormulaFolder_ As String)

        AvailableVariable = PopulateAllVariables(AllVariables_)

        cboAddVariable.Items.Clear()

        If IsNothing(AvailableVariable) = False Then
            For i = 0 To UBound(AvailableVariable)
                cboAddVariable.Items.Add(AvailableVariable(i))
            Next
            If cboAddVariable.Items.Count > 0 Then cboAddVariable.SelectedIndex = 0
        End If

        AutosizeComboBoxDropDown(cboAddVariable)

        cboOperator.SelectedIndex = 0

        txtFormula.Text = Formula_
        txtFormulaFolder.Text = FormulaFolder_

        epErrorProvider.SetIconAlignment(btnCheckFormula, ErrorIconAlignment.MiddleLeft)

        ' These start disabled; the CheckFormula call below re-enables them if the starting text
        ' passes.
        btnTestFormula.Enabled = False

        btnOk.Enabled = False
        btnApply.Enabled = False

        CheckFormula(False)

        ' The result stays Cancel unless btnOK_Click replaces it, so closing the window any other
        ' way reports Cancel.
        DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    ''' <summary>
    ''' Returns Nothing for Nothing, and returns an empty or single-item array unchanged. Otherwise
    ''' it bubble-sorts the names without regard to case.
    ''' </summary>
    Private Function PopulateAllVariables(AllVar() As String) As String()

        If IsNothing(AllVar) Then
            Return Nothing
        ElseIf AllVar.Length = 1 Then
            Return AllVar
        End If

        Dim s() As String = New String(UBound(AllVar)) {}

        ' This replaces the newly allocated array with the caller's reference, so the sort
        ' reorders the caller's own array.
        s = AllVar

        'Sort array.

        Dim strTempString As String

        For a = LBound(s) To UBound(s)
            For b = LBound(s) To UBound(s) - 1
                ' ToUpper makes the order case-insensitive. For example {"b","A","c"} becomes
                ' {"A","b","c"} on the first pass. A Nothing element would throw here.
                If s(b).ToUpper > s(b + 1).ToUpper Then
                    strTempString = s(b)
                    s(b) = s(b + 1)
                    s(b + 1) = strTempString
                End If
            Next
        Next

        Return s

    End Function

    ''' <summary>
    ''' Returns True when the text is empty or valid, and False otherwise. It records any error
    ''' message on the error provider next to the check button. ShowMessage adds a message box on
    ''' failure.
    ''' </summary>
    Private Function CheckFormula(ShowMessage As Boolean) As Boolean

        Try
            epErrorProvider.SetError(btnCheckFormula, "")

            Dim t As String = txtFormula.Text

            Dim fl, ft, hr, d As String
            fl = t.Replace(FL_CHAR, "")
            ft = t.Replace(FT_CHAR, "")
            hr = t.Replace(HR_CHAR, "")
            d = t.Replace(D_CHAR, "")

            ' An empty formula counts as valid, but OK and Apply stay disabled because the text is
            ' empty.
            If t = "" Then
                btnCheckFormula.Image = Nothing
                btnTestFormula.Enabled = False
                btnOk.Enabled = (txtFormula.Text <> "")
                btnApply.Enabled = (txtFormula.Text <> "")
                Return True
            End If

            Dim parser As New JalneRel.clBoolFunctionParser

            parser.Formula = txtFormula.Text

            ' The parser returns the names used in the formula, given the known list.
            Dim vars() As String = parser.GetVariables(AvailableVariable)

            If Not IsNothing(vars) And Not IsNothing(AvailableVariable) Then
                Dim m_() As String = Nothing
                For i = 0 To UBound(vars)
                    ' Collects each unknown name once, growing the array one slot at a time. For
                    ' vars {"X","Q","Q"} with known {"X"}, the array ends as {"Q"}.
                    If Not AvailableVariable.Contains(vars(i)) _
                                AndAlso (IsNothing(m_) OrElse Not m_.Contains(vars(i))) Then

                        If IsNothing(m_) Then
                            ReDim m_(0)
                        Else
                            ReDim Preserve m_(m_.Length)
                        End If

                        m_(UBound(m_)) = vars(i)
                    End If
                Next

                Dim m As String = ""
                If IsNothing(m_) = False Then
                    For i = 0 To UBound(m_)
                        ' Joins the names with ", ", so unknown Q and R give "Q, R".
                        m = m & IIf(m = "", "", ", ") & m_(i)
                    Next
                End If

                If m <> "" Then
                    Throw New Exception("Formula contains variable(s) not in this project: " & m)
                End If
            End If

            ' A non-empty return is the parser's syntax error text. It is thrown so that one Catch
            ' handles both kinds of failure.
            Dim s As String = parser.CheckFormula()
            If s <> "" Then
                Throw New Exception(s)
            End If

            btnCheckFormula.Image = imlFormulaCheck.Images("check-icon.png")
            btnTestFormula.Enabled = True
            btnOk.Enabled = (txtFormula.Text <> "")
            btnApply.Enabled = (txtFormula.Text <> "")

            Return True

        Catch ex As Exception
            epErrorProvider.SetError(btnCheckFormula, ex.Message)
            If ShowMessage = True Then
                Dim j As MsgBoxResult = MsgBox(ex.Message + vbCrLf + vbCrLf +
                        "See Formula Equation Help for more information.",
                        MsgBoxStyle.Exclamation, "Filter Formula Check")
            End If
            btnCheckFormula.Image = Nothing
            btnTestFormula.Enabled = False
            btnOk.Enabled = False
            btnApply.Enabled = False
            Return False
        End Try

    End Function

#End Region

#Region "Events"

    ''' <summary>
    ''' The dialog stays open when the check fails; the message box has already explained why.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Dim ErrorMessage As String = ""

        If CheckFormula(True) = False Then
            Exit Sub
        End If

        DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()

    End Sub

    ''' <summary>
    ''' Sends the text without a new check. The button is enabled only after the last check passed.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnApply.Click

        RaiseEvent ApplyFormula(txtFormula.Text)

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        DialogResult = Windows.Forms.DialogResult.Cancel

        Me.Close()

    End Sub

    Private Sub btnAddVar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddVariable.Click

        ' Wraps the condition in FL_CHAR marks. Variable Depth, operator ">" and value 5 give
        ' "/Depth>5/".
        Dim NewText As Object = FL_CHAR & cboAddVariable.Text & cboOperator.Text & numValue.Value & FL_CHAR

        With txtFormula
            ' The caret position is read before Text is reassigned, because the assignment resets
            ' the selection. The caret is then placed just after the inserted text.
            Dim p As Integer = txtFormula.SelectionStart
            txtFormula.Text = txtFormula.Text.Insert(p, NewText)
            txtFormula.SelectionStart = p + NewText.Length
        End With

        Dim j = CheckFormula(False)

    End Sub

    ''' <summary>
    ''' One handler serves both buttons; the sender decides whether AND or OR is inserted.
    ''' </summary>
    Private Sub btnAddOperator_Click(ByVal sender As Object, ByVal e As EventArgs) _
              Handles btnAddOR.Click, btnAddAND.Click

        Dim t As String = ""
        ' Cut moves any selection to the clipboard and leaves the caret where the selection
        ' started. Selecting "/A>1/" and clicking AND gives "(/A>1/) AND ()".
        If txtFormula.SelectionLength > 0 Then
            t = txtFormula.SelectedText
            txtFormula.Cut()
        End If

        Dim NewText As Object = "(" & t & ")" &
                                            IIf(sender Is btnAddAND, " AND ", " OR ") & "()"

        With txtFormula
            Dim p As Integer = txtFormula.SelectionStart
            txtFormula.Text = txtFormula.Text.Insert(p, NewText)
            txtFormula.SelectionStart = p + NewText.Length
        End With

        Dim j = CheckFormula(False)

    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click

        Dim m As String = "Formula:" & vbCrLf &
            "To filter on a numeric field you must include FieldName op Value" & vbCrLf &
            " where ""op"" represents one of the following conditional operators:" & vbCrLf &
            vbTab & "<, <>,<=>, >, >=" & vbCrLf &
            "To create a complex formula, combine expressions using " &
            "the logical operators And and Or together with parentheses." & vbCrLf &
            vbCrLf &
            "Note: the DataType for all variables is Numeric, with Null values " &
            "allowed and represented by using ""."""  & vbCrLf

        Dim j As MsgBoxResult = MsgBox(m, MsgBoxStyle.Information,
               "Filter Formula Designer")

    End Sub

    ''' <summary>
    ''' Checks again without a message box after every key, so the icon and buttons follow the text
    ''' as it is typed.
    ''' </summary>
    Private Sub txtFormula_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFormula.KeyUp

        Dim IsOK As Boolean = CheckFormula(False)

    End Sub

    ''' <summary>
    ''' Only the success case needs a message here, since CheckFormula shows its own message on
    ''' failure.
    ''' </summary>
    Private Sub btnCheckFormula_Click(sender As Object, e As EventArgs) Handles btnCheckFormula.Click

        If CheckFormula(True) = True Then
            Dim j = MsgBox("Formula is syntactically correct.",
                           MsgBoxStyle.OkOnly, "Filter Formula Check")
        End If

    End Sub

    Private Sub dlgFilterFormulaBuilder_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
            Handles Me.KeyUp

        ' Escape closes the dialog the same way Cancel does.
        If e.KeyCode = Keys.Escape Then
            btnCancel_Click(btnCancel, Nothing)
        End If

    End Sub

    Private Sub btnLoadFormula_Click(sender As Object, e As EventArgs) Handles btnLoadFormula.Click

        ' The last folder is used only if it still exists; otherwise the dialog picks its own
        ' starting folder.
        If IO.Directory.Exists(txtFormulaFolder.Text) Then
            ofdOpenFile.InitialDirectory = txtFormulaFolder.Text
        End If

        ofdOpenFile.Title = "Load Filter Formula"
        ofdOpenFile.FileName = ""
        ofdOpenFile.ReadOnlyChecked = False
        ofdOpenFile.Multiselect = False
        ofdOpenFile.Filter = "Text files (*.txt)|*.txt"

        If ofdOpenFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        ' The folder is remembered before the read, so it changes even if reading then fails.
        txtFormulaFolder.Text = IO.Path.GetDirectoryName(ofdOpenFile.FileName)

        Try
            txtFormula.Text = My.Computer.FileSystem.ReadAllText(ofdOpenFile.FileName)
            ' The loaded text is checked with a message, so a bad file is reported but still left
            ' in the box.
            Dim temp = CheckFormula(True)
        Catch ex As Exception
            Dim j = MsgBox("Error Reading Formula File:" + vbCrLf _
                           + ex.Message,
                           MsgBoxStyle.Exclamation, "Load Filter Formula")
        End Try

    End Sub

    Private Sub btnSaveFormula_Click(sender As Object, e As EventArgs) Handles btnSaveFormula.Click

        ' Only a formula that passes the check can be saved.
        If CheckFormula(True) = False Then
            Exit Sub
        End If

        If IO.Directory.Exists(txtFormulaFolder.Text) Then
            sfdSaveFile.InitialDirectory = txtFormulaFolder.Text
        End If

        sfdSaveFile.Title = "Save Filter Formula"
        sfdSaveFile.FileName = ""
        sfdSaveFile.Filter = "Text files (*.txt)|*.txt"

        If sfdSaveFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        txtFormulaFolder.Text = IO.Path.GetDirectoryName(sfdSaveFile.FileName)

        Try
            ' Any existing file is deleted first, so the write always starts a new file.
            If IO.File.Exists(sfdSaveFile.FileName) = True Then
                IO.File.Delete(sfdSaveFile.FileName)
            End If
            My.Computer.FileSystem.WriteAllText(sfdSaveFile.FileName, txtFormula.Text, False)
        Catch ex As Exception
            Dim j = MsgBox("Error Saving Formula File:" + vbCrLf _
                           + ex.Message,
                           MsgBoxStyle.Exclamation, "Save Filter Formula")
        End Try

    End Sub

    ''' <summary>
    ''' Reachable only after a passing check, because Test is enabled only then. The tester gets its
    ''' own parser built from the current text.
    ''' </summary>
    Private Sub btnTest_Click(sender As Object, e As EventArgs) Handles btnTestFormula.Click

        Dim t As New dlgFilterFormulaTester
        Dim f As New JalneRel.clBoolFunctionParser
        f.Formula = txtFormula.Text
        t.Initialize(f, mEntryValues)
        t.StartPosition = FormStartPosition.CenterParent
        t.ShowDialog()

        ' The tester's table replaces the stored one, so its entries come back on the next test
        ' run.
        mEntryValues = t.ValuesTable

        t.Dispose()

    End Sub

#End Region

End Class
