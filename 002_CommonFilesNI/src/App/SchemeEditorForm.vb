' Dialog for editing a single colour scheme. The constructor wires every button's Click event to
' its handler. BuildScheme writes the name and variables text boxes into the held scheme and
' returns that same object rather than a copy. GetCurrentName returns the stored original name,
' not the text box.
Imports System.Windows.Forms

Imports NationalInstruments.UI

Namespace App
    Public Class SchemeEditorForm

        Private mColourScheme As CustomColorScale
        Private mAllColourSchemes As Dictionary(Of String, CustomColorScale)
        Private mVariableNames As String() = Nothing
        Private mSchemeNames As String()
        Private mVariableString As String = ""
        Private mOriginalSchemeName As String
        Private mModified As Boolean
        Private mPresentationLayer As ThermometerControl
        Private mSchemesFile As String
        Private mSchemesPath As String

        Public Sub New()

            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            AddHandler OK_Button.Click, AddressOf OK_Button_Click
            AddHandler Cancel_Button.Click, AddressOf Cancel_Button_Click
            AddHandler btnEdit.Click, AddressOf btnEdit_Click
            AddHandler btnAssociateToVariables.Click, AddressOf btnAssociateToVariables_Click
            AddHandler btnFromTemplate.Click, AddressOf btnFromTemplate_Click
            AddHandler btnFromFile.Click, AddressOf btnFromFile_Click
            AddHandler btnDuplicateExisting.Click, AddressOf btnDuplicateExisting_Click
            AddHandler btnCustom.Click, AddressOf btnCustom_Click
            AddHandler btnMakeSymmetric.Click, AddressOf btnMakeSymmetric_Click
            AddHandler btnSaveToFile.Click, AddressOf btnSaveToFile_Click
        End Sub

        ''' <summary>
        ''' mColourScheme must already be assigned, because this method uses it without a Nothing
        ''' check.
        ''' </summary>
        Public Function BuildScheme() As CustomColorScale
            mColourScheme.Name = txtName.Text
            ' The scheme's Description comes from the variables text box, not from a separate
            ' description field.
            mColourScheme.Description = txtVariables.Text
            Return mColourScheme
        End Function

        ''' <summary>
        ''' The value is independent of txtName, so it still gives the earlier name after the user
        ''' types a new one.
        ''' </summary>
        Public Function GetCurrentName() As String
            Return mOriginalSchemeName
        End Function
    End Class
End Namespace
