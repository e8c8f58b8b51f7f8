''' <summary>
''' Collects SQL Server connection settings in a modal dialog that closes with OK or Cancel, then
''' exposes them both as raw control values and as a built connection string. Initialize fills the
''' controls before display and syncs the login fields' enabled state. Every property reads the
''' controls live at call time, so results reflect the last edits made before closing.
''' </summary>
Public Class dlgSelectDBConxString

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Sub Initialize(ByVal ServerName As String, ByVal DatabaseName As String, ByVal SQLAuthentication As Boolean, ByVal Login As String, ByVal Password As String)
        cboServerName.Text = ServerName
        txtDatabaseName.Text = DatabaseName
        txtLogin.Text = Login
        txtPassword.Text = Password
        chkSQLAuthentication.Checked = SQLAuthentication

        ' Assigning Checked raises CheckedChanged only when the value actually changes, so the
        ' handler is called directly to set the login and password enabled state in every case.
        chkSQLAuthentication_CheckedChanged(Me, Nothing)
    End Sub

    Private Sub chkSQLAuthentication_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSQLAuthentication.CheckedChanged
        txtLogin.Enabled = chkSQLAuthentication.Checked
        txtPassword.Enabled = chkSQLAuthentication.Checked
    End Sub

    Public ReadOnly Property MSSQLConnectionString As String
        Get
            Dim ConxString As String
            If chkSQLAuthentication.Checked Then
                ConxString = "Data Source=~SERVER~; Initial Catalog=~DATABASE~; User ID=~LOGIN~; Password=~PASSWORD~; PERSIST SECURITY INFO=TRUE;Connection Timeout=250;"
            Else
                ConxString = "Data Source=~SERVER~; Initial Catalog=~DATABASE~; Trusted_Connection=True;Connection Timeout=250;"
            End If
            ' Entered values are inserted as typed, quoted only when needed, and replaced in this order.
            ' In the trusted branch the login and password replacements find nothing.
            ConxString = ConxString.Replace("~SERVER~", QuoteConxValue(cboServerName.Text))
            ConxString = ConxString.Replace("~DATABASE~", QuoteConxValue(txtDatabaseName.Text))
            ConxString = ConxString.Replace("~LOGIN~", QuoteConxValue(txtLogin.Text))
            ConxString = ConxString.Replace("~PASSWORD~", QuoteConxValue(txtPassword.Text))

            Return ConxString
        End Get
    End Property

    Private Shared Function QuoteConxValue(ByVal Value As String) As String
        ' Values with no semicolon, equals sign or quote character, and no leading or trailing
        ' whitespace, pass unchanged, so a server name such as MyHost stays exactly as typed.
        If Value.IndexOfAny(New Char() {";"c, "="c, "'"c, """"c}) < 0 AndAlso Value.Trim() = Value Then
            Return Value
        End If
        ' Otherwise the value is wrapped in double quotes and each inner double quote is doubled,
        ' so a;b becomes "a;b" and x"y becomes "x""y".
        Return """" & Value.Replace("""", """""") & """"
    End Function

    ''' <summary>
    ''' This and the following properties return the raw text, without the quoting applied inside
    ''' the connection string.
    ''' </summary>
    Public ReadOnly Property MSSQLServerName As String
        Get
            Return cboServerName.Text
        End Get
    End Property

    Public ReadOnly Property DatabaseName As String
        Get
            Return txtDatabaseName.Text
        End Get
    End Property

    Public ReadOnly Property Login As String
        Get
            Return txtLogin.Text
        End Get
    End Property

    Public ReadOnly Property Password As String
        Get
            Return txtPassword.Text
        End Get
    End Property

    Public ReadOnly Property SQLAuthentication As Boolean
        Get
            Return chkSQLAuthentication.Checked
        End Get
    End Property

End Class
