' A modal dialog collects a property name and a field name for one of three jobs: adding a field
' to a fixed property, deleting a property picked from a list, or deleting a field of a fixed
' property. After construction the caller runs one of the Initialize methods. Each one fills and
' relabels the two combo boxes and sets the two flags that decide whether a property change
' reloads the field list. Field lists come from a dictionary keyed by property name. OK checks
' both texts, and the caller then reads PropertyName and FieldName.
Imports CommonFilesUtil.modUtilities

Public Class dlgBoatDayConfig_ManagePropertiesAndFields
    ''' <summary>
    ''' Starts True so that SelectedIndexChanged events raised while an Initialize method fills
    ''' cboProperty do not repopulate fields. Each Initialize method clears it once its setup is
    ''' done.
    ''' </summary>
    Private mbSettingUp As Boolean = True
    ''' <summary>
    ''' Only delete-field mode leaves this True, so only that mode reloads fields when the property
    ''' selection changes.
    ''' </summary>
    Private mbShouldPopFields As Boolean = True
    Private mdcAllConfigs As Dictionary(Of String, String()) = Nothing
    ''' <summary>
    ''' When True, PopulateFields leaves out entries equal to "(Value Not Set)".
    ''' </summary>
    Private mbNoBadValuesToWorryAbout As Boolean

    Sub New()


        ' This call is required by the designer.

        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        If cboProperty.Text = "" Then
            Dim dlgRes = MsgBox("Select a property.", MsgBoxStyle.Exclamation, "Property Required")
            Return
        End If

        ' Colon, backslash and forward slash are rejected in both the property text and the field
        ' text.
        Dim illegalChars As String = ":\/"
        If HasIllegalCharacter(cboProperty.Text, illegalChars) Then
            Dim dlgRes = MsgBox("The following character(s) are not allowed to be include in the Properties or Params: " + GetIllegalCharactersForDisplay(cboProperty.Text, illegalChars), MsgBoxStyle.Exclamation, "Illegal value")
            Return
        End If

        If cboField.Text = "" Then
            Dim dlgRes = MsgBox("Select a field.", MsgBoxStyle.Exclamation, "Field Required")
            Return
        End If

        If HasIllegalCharacter(cboField.Text, illegalChars) Then
            Dim dlgRes = MsgBox("The following character(s) are not allowed to be include in the Properties or Params: " + GetIllegalCharactersForDisplay(cboField.Text, illegalChars), MsgBoxStyle.Exclamation, "Illegal value")
            Return
        End If

        ' Any failed check above returns before this line, so the dialog stays open and only valid
        ' input closes it with OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Sub InitializeAddField(dcAllConfigs_ As Dictionary(Of String, String()), defaultProp As String)
        ' A null or empty dictionary makes the dialog close itself as Cancel, leaving nothing to
        ' choose from.
        If IsNothing(dcAllConfigs_) OrElse dcAllConfigs_.Count = 0 Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
            Return
        End If
        mdcAllConfigs = dcAllConfigs_

        'initialize property combobox
        cboProperty.Items.Clear()
        cboProperty.Items.Add(defaultProp)
        ' The property is fixed to defaultProp and disabled, so fields are only ever added to that
        ' one property.
        cboProperty.SelectedIndex = 0
        cboProperty.Enabled = False
        AutosizeComboBoxDropDown(cboProperty)

        'initialize field combobox
        cboField.Visible = True
        cboField.DropDownStyle = ComboBoxStyle.DropDown
        lblField.Text = "Add Field"
        lblProperty.Text = "In Property"

        ' PopulateFields does not read these flags, so the direct call below still fills the list.
        mbSettingUp = False
        mbShouldPopFields = False

        PopulateFields()
        ' "(blank)" is appended after the existing fields and becomes the current text. It
        ' overrides the index 0 that PopulateFields selected. With DropDown style the user can
        ' type a new field name over it.
        Dim i = cboField.Items.Add("(blank)")
        cboField.Text = "(blank)"
    End Sub

    Public Sub InitializeDeleteProperty(props As String())
        If IsNothing(props) Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
            Return
        End If

        'initialize Property combobox
        cboProperty.Items.Clear()
        ' SelectedIndex = 0 below needs at least one entry, so props must not be an empty array.
        For i = 0 To UBound(props)
            Dim k = cboProperty.Items.Add(props(i))
        Next
        cboProperty.SelectedIndex = 0
        AutosizeComboBoxDropDown(cboProperty)

        'initialize Field
        lblField.Visible = False
        lblProperty.Text = "Property To Delete"
        'Field is not used
        cboField.Visible = False
        ' The hidden field box gets the placeholder "-" so the field-required check in
        ' OK_Button_Click passes in this mode.
        cboField.Items.Add("-")
        cboField.SelectedIndex = 0

        ' Moves the property row up into the hidden field row's position.
        lblProperty.Top = lblField.Top
        cboProperty.Top = cboField.Top
        cboProperty.Visible = True

        mbShouldPopFields = False
        mbSettingUp = False
    End Sub

    Public Sub InitializeDeleteField(dcAllConfigs_ As Dictionary(Of String, String()), selProp As String, bIgnoreValue_NotSet_ As Boolean)
        If IsNothing(dcAllConfigs_) OrElse dcAllConfigs_.Count = 0 Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
            Return
        End If
        mdcAllConfigs = dcAllConfigs_
        mbNoBadValuesToWorryAbout = bIgnoreValue_NotSet_

        cboProperty.Items.Clear()
        Dim i = cboProperty.Items.Add(selProp)
        cboProperty.SelectedIndex = 0
        cboProperty.Enabled = False

        'property is selected and not changeable 
        lblField.Text = "Field To Delete"
        lblProperty.Text = "In Property"

        cboField.Visible = True

        mbSettingUp = False
        mbShouldPopFields = True

        PopulateFields()
    End Sub

    Private Sub PopulateFields()
        If Not IsNothing(mdcAllConfigs) Then
            Try
                cboField.Items.Clear()
                ' If the property text is not a key, the lookup throws and the Catch leaves
                ' cboField cleared. For example, with fields {"A","(Value Not Set)","B"} and the
                ' flag set, the list becomes A, B. If every entry is skipped, SelectedIndex = 0
                ' throws and the list also stays empty.
                Dim fields = mdcAllConfigs(cboProperty.Text)

                For i = 0 To UBound(fields)
                    If mbNoBadValuesToWorryAbout Then
                        Select Case fields(i)
                            Case "(Value Not Set)"
                                Continue For
                        End Select
                    End If
                    Dim j = cboField.Items.Add(fields(i))
                Next
                AutosizeComboBoxDropDown(cboField)
                cboField.SelectedIndex = 0
            Catch ex As Exception

            End Try
        End If
    End Sub

    Public ReadOnly Property PropertyName() As String
        Get
            Return cboProperty.Text
        End Get
    End Property

    Public ReadOnly Property FieldName() As String
        Get
            Return cboField.Text
        End Get
    End Property

    ''' <summary>
    ''' Fields reload only after setup has finished, and only in delete-field mode.
    ''' </summary>
    Private Sub cboProperty_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboProperty.SelectedIndexChanged
        If Not mbSettingUp Then
            If mbShouldPopFields Then
                PopulateFields()
            End If
        End If
    End Sub
End Class
