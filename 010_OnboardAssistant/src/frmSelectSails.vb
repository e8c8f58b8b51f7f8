''' <summary>
''' Sail and boat-day config selection; cDelim joins the chosen entries in one text.
''' </summary>
Public Class frmSelectSails
    Inherits System.Windows.Forms.Form

    Public Const cDelim As String = " "

End Class
