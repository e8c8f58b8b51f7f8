' Dialog with three numeric inputs for two heights and an angle, read as Double properties. The
' constructor registers the controls by name in a hashtable and passes it, with the file path and
' tag, to ReadFormControlsFromXML to prefill them. OK passes the same table to
' WriteFormControlsToXML before closing; Cancel closes without writing.
Imports CommonFilesUtil

Public Class dlgMastHeightConversion
    Private InitFilePath, XMLTag As String
    Private myControlsHash As System.Collections.Hashtable = New System.Collections.Hashtable
    Public Sub New(ByVal InitFilePath_ As String, ByVal XMLTag_ As String)
        InitializeComponent()
        InitFilePath = InitFilePath_
        XMLTag = XMLTag_

        ' Hashtable.Add throws on a duplicate key, so the three control names must differ.
        myControlsHash.Add(numH1.Name, numH1)
        myControlsHash.Add(numH2.Name, numH2)
        myControlsHash.Add(numAlpha.Name, numAlpha)
        ReadFormControlsFromXML(InitFilePath, myControlsHash, XMLTag, "")
    End Sub
    Public Property H1 As Double
        Get
            Return Convert.ToDouble(numH1.Value)
        End Get
        Set(value As Double)
            ' Any exception from the assignment is discarded, so a value the control rejects is
            ' ignored silently.
            Try
                numH1.Value = value
            Catch ex As Exception

            End Try
        End Set
    End Property
    Public Property H2 As Double
        Get
            Return Convert.ToDouble(numH2.Value)
        End Get
        Set(value As Double)
            Try
                numH2.Value = value
            Catch ex As Exception

            End Try
        End Set
    End Property
    Public Property Alpha As Double
        Get
            Return Convert.ToDouble(numAlpha.Value)
        End Get
        Set(value As Double)
            Try
                numAlpha.Value = value
            Catch ex As Exception

            End Try
        End Set
    End Property
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        DialogResult = Windows.Forms.DialogResult.OK
        ' Saving happens only here, so cancelled edits are not persisted.
        WriteFormControlsToXML(InitFilePath, myControlsHash, XMLTag, "")
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
