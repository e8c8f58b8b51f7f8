Imports System.Windows.Forms

Imports NationalInstruments.UI

Namespace App
    Public Class MessageForm

        Private mColourScheme As CustomColorScale = Nothing
        Private mColourSchemes() As CustomColorScale = Nothing

        Sub New(ByVal SchemesFile As String)
            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.

            Dim ErrorMsg As String = ""
            mColourSchemes = LoadColourSchemes(SchemesFile, ErrorMsg)
            ' Any error text gives the error layout, even if some schemes were returned.
            If (IsNothing(mColourSchemes)) OrElse (mColourSchemes.Length = 0) OrElse (ErrorMsg <> "") Then
                'Unable to load XML colours schemes database
                pnlSchemes.Visible = False
                lblMessage.Text = "Unable to load XML colours schemes database: " & ErrorMsg
                ' Shrinks the form to fit the message alone, since the schemes panel is hidden.
                Me.Width = 429
                Me.Height = 148
            Else
                lblMessage.Visible = False
                DisplayColourSchemes()
            End If

            AddHandler btnClose.Click, AddressOf btnClose_Click
        End Sub

    End Class
End Namespace
